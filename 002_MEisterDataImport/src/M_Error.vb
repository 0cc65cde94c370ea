' Writes error reports to a text log kept beside the settings file. Err_AppendLogFile makes a Logs
' folder next to SETTINGFILE when it is absent and opens _ErrorLog(product name).log for
' appending. It hands the writer to ErrorLog, which writes one framed block per error and flushes,
' and then closes the file and tells the user a log was made. ErrorLog accepts any TextWriter, so
' the same block format can be written to another destination.
Imports MedicalSupport.Common
Imports MedicalSupport.Common.Base.clsBASE
Imports MedicalSupport.Common.Base
Imports GlobalDefinitions

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.IO
Module M_Error

    ''' <summary>
    ''' 指定先にエラーログを出力(raiserrorバージョン用)
    ''' </summary>
    ''' <param name="PstrMethod"></param>
    ''' <param name="PintErrNo"></param>
    ''' <param name="PstrErrDescription"></param>
    ''' <param name="PstrStackTrace"></param>
    ''' <remarks></remarks>
    Public Sub Err_AppendLogFile(ByVal PstrMethod As String, ByVal PintErrNo As Integer, ByVal PstrErrDescription As String, ByVal PstrStackTrace As String)
        ' For a settings file at <root>\MEister\_setting.xml, the log ends up at
        ' <root>\MEister\Logs\_ErrorLog(product name).log.
        Dim strLogPath As String = IO.Path.GetDirectoryName(GlobalDefinitions.Definitions.SETTINGFILE)
        strLogPath = IO.Path.Combine(strLogPath, "Logs")
        If Not Directory.Exists(strLogPath) Then Directory.CreateDirectory(strLogPath)
        Dim strLogFileName As String = IO.Path.Combine(strLogPath, "_ErrorLog(" + Application.ProductName + ").log")
        ' AppendText creates the file when it is missing and otherwise adds to its end; it is
        ' called outside the Try, so a failure to open it propagates to the caller.
        Dim fs As StreamWriter = System.IO.File.AppendText(strLogFileName)
        Try
            ErrorLog(PstrMethod, PintErrNo, PstrErrDescription, PstrStackTrace, fs)
            fs.Close()
            MessageBox.Show("エラーログを生成しました。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch Ex As Exception
            MessageBox.Show(Ex.StackTrace)
        End Try
    End Sub

    Public Sub ErrorLog(ByVal MethodName As String, ByVal ErrNo As Integer, ByVal ErrDescription As String, ByVal StackTrace As String, ByVal TW As TextWriter)
        Try
            TW.WriteLine("//---- LogStart ---------------------------------------------------------------")
            ' "00#" pads the milliseconds to three digits, e.g. 7 becomes "007", placed after the
            ' seconds.
            TW.WriteLine(vbTab & "     OCCUREDDATE :" & Format(Now(), "yyyy/MM/dd HH:mm:ss") & "." & Format(Now().Millisecond, "00#"))
            TW.WriteLine(vbTab & "         BUILDNO :" & Application.ProductVersion)
            TW.WriteLine(vbTab & "      METHODNAME :" & MethodName)
            ' "0000#" pads the error number to five digits, e.g. 50 becomes "00050".
            TW.WriteLine(vbTab & "      ERR_NUMBER :" & Format(ErrNo, "0000#"))
            TW.WriteLine(vbTab & " ERR_DESCRIPTION :" & ErrDescription)
            TW.WriteLine(vbTab & "      STACKTRACE :" + vbCrLf + "===============================================================================" + vbCrLf + StackTrace)
            TW.WriteLine("-----------------------------------------------------------------" & " LogEnd ----//" + vbCrLf)
            TW.Flush()
        Catch Ex As Exception
            ' Write failures are shown rather than rethrown, so Err_AppendLogFile still goes on to
            ' close the file.
            MessageBox.Show(Ex.StackTrace)
        End Try
    End Sub


End Module
