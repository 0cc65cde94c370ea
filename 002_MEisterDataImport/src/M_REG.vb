Imports Microsoft.Win32
Module M_REG
    Public Function GetRegInfo(ByVal ValueName As String) As Object

        '取得するレジストリキーはローカルマシンのレジストリサブキー
        Dim regSubKey As String = "SOFTWARE\MedicalSupport\MEisterLE\Server\Database"
        '値の名前
        Dim regName As String = ValueName
        Try
            ' OpenSubKey returns Nothing for a missing key and GetValue returns Nothing for a
            ' missing value. Either one makes the next line throw NullReferenceException, which
            ' turns into a Nothing result below.
            Dim regKey As RegistryKey = Registry.LocalMachine.OpenSubKey(regSubKey)

            Dim regVal As String = regKey.GetValue(regName).ToString()

            regKey.Close()
            GetRegInfo = regVal
        Catch ex As NullReferenceException
            GetRegInfo = Nothing
        End Try
    End Function


End Module
