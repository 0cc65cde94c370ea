Imports Microsoft.Win32
Module M_REG
    Public Function GetRegInfo(ByVal ValueName As String) As Object

        '取得するレジストリキーはローカルマシンのレジストリサブキー
        Dim regSubKey As String = "SOFTWARE\MedicalSupport\MEisterLE\Server\Database"
        Try
            ' OpenSubKey returns Nothing for a missing key, which makes the next line throw
            ' NullReferenceException and turns into a Nothing result below. A missing value reads
            ' as Nothing and the key is still closed.
            Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(regSubKey)

            Dim regVal As String = CStr(regKey.GetValue(ValueName))

            regKey.Close()
            GetRegInfo = regVal
        Catch ex As NullReferenceException
            GetRegInfo = Nothing
        End Try
    End Function


End Module
