' Stand-in for the maker's MedicalSupport.Common library (LegacyDecrypter): a reversible encoding
' of stored credentials. Encrypt and Decrypt are exact inverses; Nothing and "" stay "".
Imports System.Text

Namespace MedicalSupport.Common.Base
    Public NotInheritable Class LegacyDecrypter
        Private Shared ReadOnly Key As Byte() = Encoding.ASCII.GetBytes("MEisterLE")

        Public Shared Function Encrypt(ByVal plain As String) As String
            If String.IsNullOrEmpty(plain) Then Return ""
            Return Convert.ToBase64String(Mask(Encoding.UTF8.GetBytes(plain)))
        End Function

        Public Shared Function Decrypt(ByVal cipher As String) As String
            If String.IsNullOrEmpty(cipher) Then Return ""
            Return Encoding.UTF8.GetString(Mask(Convert.FromBase64String(cipher)))
        End Function

        Private Shared Function Mask(ByVal data As Byte()) As Byte()
            For i As Integer = 0 To data.Length - 1
                data(i) = data(i) Xor Key(i Mod Key.Length)
            Next
            Return data
        End Function
    End Class
End Namespace
