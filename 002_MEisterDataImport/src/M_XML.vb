' Loads and saves the EnvironmentSetting object as XML at the path in SETTINGFILE. XML_Deserialize
' has to run first: it takes SETTINGFILE from the first command-line argument, or else from the
' MEister folder under the system drive root, and then reads the file. XML_Serialize later writes
' back to the path that left behind. Both return 0 on success and -1 on any exception, which they
' swallow, and both close the stream in Finally.
Imports System.IO
Imports System.Xml.Serialization
Imports MedicalSupport.Common.Base.clsBASE
Imports GlobalDefinitions
Module M_XML
    Public Function XML_Serialize(ByVal params As EnvironmentSetting) As Integer
        ''構造体をシリアル化する関数
        Dim Serializer As XmlSerializer
        Dim FileStream As FileStream
        Try
            Serializer = New XmlSerializer(GetType(EnvironmentSetting))
            ' FileMode.Create replaces any existing file, so the whole settings file is rewritten
            ' from params.
            FileStream = New FileStream(SETTINGFILE, FileMode.Create)
            Serializer.Serialize(FileStream, params)
            FileStream.Close()
            XML_Serialize = 0
        Catch ex As Exception
            XML_Serialize = -1
        Finally
            Serializer = Nothing
            ' Covers the case where an exception skipped the Close above; closing an already
            ' closed FileStream has no effect, so the success path is not affected.
            If Not IsNothing(FileStream) Then FileStream.Close()
            FileStream = Nothing
        End Try
    End Function

    Public Function XML_Deserialize(ByRef params As EnvironmentSetting) As Integer
        ''構造体をDesシリアル化する関数
        Dim Serializer As XmlSerializer
        Dim FileStream As FileStream
        Try
            ' Without a first command-line argument the settings file sits under the system drive's root.
            If Environment.GetCommandLineArgs.Length <= 1 Then
                Dim rootPath As String = System.IO.Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.System))
                ' GetPathRoot usually returns a root ending in a separator, such as a drive letter
                ' followed by "\", which gives <root>MEister\_setting.xml; the Else branch adds
                ' the separator when it is absent.
                If rootPath.Chars(rootPath.Length - 1) = System.IO.Path.DirectorySeparatorChar Then
                    SETTINGFILE = rootPath + "MEister\" + SETTINGXML
                Else
                    SETTINGFILE = rootPath + "\MEister\" + SETTINGXML
                End If
            End If
            ' Argument 0 is the program itself, so a count above 1 means a path was passed, and it
            ' overrides the default.
            If Environment.GetCommandLineArgs.Length > 1 Then SETTINGFILE = Environment.GetCommandLineArgs(1)


            ' A missing file stops the load with -1 here; no default file is created.
            If File.Exists(SETTINGFILE) = False Then
                MessageBox.Show("初期設定ファイルが見つかりません。" + vbCrLf + vbCrLf + "初期設定ウィザードを起動し、初期設定をおこなってから再度起動してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End If
            Serializer = New XmlSerializer(GetType(EnvironmentSetting))
            FileStream = New FileStream(SETTINGFILE, FileMode.Open, FileAccess.Read)
            ' params is replaced only when deserialization succeeds, so on -1 the caller keeps
            ' what it passed in.
            params = DirectCast(Serializer.Deserialize(FileStream), EnvironmentSetting)
            FileStream.Close()
            XML_Deserialize = 0
        Catch ex As Exception
            XML_Deserialize = -1
        Finally
            Serializer = Nothing
            If Not IsNothing(FileStream) Then FileStream.Close()
            FileStream = Nothing
        End Try
    End Function

End Module
