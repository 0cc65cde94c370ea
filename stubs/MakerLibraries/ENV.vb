' Stand-in for the maker's MedicalSupport.Common library (ENV): folder permissions for a
' Windows account. Where access rules cannot be set (as under Mono), the answer is False.
Imports System.IO
Imports System.Security.AccessControl

Namespace MedicalSupport.Common.Base
    Public NotInheritable Class ENV
        Public Shared Function SetPermission(ByVal path As String, ByVal account As String) As Boolean
            Try
                Dim security As DirectorySecurity = Directory.GetAccessControl(path)
                security.AddAccessRule(New FileSystemAccessRule(account, FileSystemRights.FullControl,
                    InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit,
                    PropagationFlags.None, AccessControlType.Allow))
                Directory.SetAccessControl(path, security)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
