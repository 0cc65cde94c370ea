' Stand-in for the maker's AldaDex.Common library: XmlUtil saves and loads an object as XML.
Imports System.IO
Imports System.Xml.Serialization

Namespace AldaDex.Common
    Public NotInheritable Class Definitions
        Public Enum FunctionReturn As Integer
            Success = 0
            Failed = -1
        End Enum
    End Class
End Namespace

Namespace AldaDex.Common.Base
    Public NotInheritable Class XmlUtil
        Public Shared Function Serialize(Of T)(ByVal obj As T, ByVal fileName As String) As Definitions.FunctionReturn
            Try
                Using fs As New FileStream(fileName, FileMode.Create)
                    Call New XmlSerializer(GetType(T)).Serialize(fs, obj)
                End Using
                Return Definitions.FunctionReturn.Success
            Catch ex As Exception
                Return Definitions.FunctionReturn.Failed
            End Try
        End Function

        Public Shared Function Deserialize(Of T)(ByRef obj As T, ByVal fileName As String) As Definitions.FunctionReturn
            Try
                Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                    obj = CType(New XmlSerializer(GetType(T)).Deserialize(fs), T)
                End Using
                Return Definitions.FunctionReturn.Success
            Catch ex As Exception
                Return Definitions.FunctionReturn.Failed
            End Try
        End Function
    End Class
End Namespace
