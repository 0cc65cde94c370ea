' Stand-in for the maker's MedicalSupport.Common library (Classes.Definitions): the names of the
' folders kept under the shared folder.
Namespace MedicalSupport.Common.Base.Classes
    Public NotInheritable Class Definitions
        Public Shared Function GetFolderName_AttachedFiles() As String
            Return "AttachedFiles"
        End Function

        Public Shared Function GetFolderName_CheckLists() As String
            Return "CheckLists"
        End Function

        Public Shared Function GetFolderName_DBBackup() As String
            Return "DBBackup"
        End Function
    End Class
End Namespace
