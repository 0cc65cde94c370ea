' Stand-in for the product's installer (setup wizard): writes the XML settings file through the
' program's own EnvironmentSetting, the registry values under
' HKLM\SOFTWARE\MedicalSupport\MEisterLE\Server\Database (password through LegacyDecrypter), and
' creates the shared folder with the folders the programs expect in it.
' Usage: Installer.exe <settings file> <shared folder> <server> <database> <user> <password>
Imports Microsoft.Win32
Imports GlobalDefinitions
Imports MedicalSupport.Common.Base
Imports Definitions_ = MedicalSupport.Common.Base.Classes.Definitions

Module Installer
    Sub Main(args As String())
        Dim sharedDir As String = Path.GetFullPath(args(1))
        Definitions.SETTINGFILE = Path.GetFullPath(args(0))
        Directory.CreateDirectory(Path.GetDirectoryName(Definitions.SETTINGFILE))
        For Each name In {Definitions_.GetFolderName_AttachedFiles(), Definitions_.GetFolderName_CheckLists(), Definitions_.GetFolderName_DBBackup()}
            Directory.CreateDirectory(Path.Combine(sharedDir, name))
        Next
        Definitions.PATHInfo.SharedFolder = sharedDir
        Definitions.PATHInfo.AttachedFileDir = Path.Combine(sharedDir, Definitions_.GetFolderName_AttachedFiles())
        Definitions.PATHInfo.CheckListDir = Path.Combine(sharedDir, Definitions_.GetFolderName_CheckLists())
        Call New MEisterDataImport.EnvironmentSetting().Data_Update()

        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\MedicalSupport\MEisterLE\Server\Database")
            key.SetValue("DBServer", args(2))
            key.SetValue("AuthoMode", CInt(Definitions.AuthoMode.SQLAuthorize))
            key.SetValue("DBName", args(3))
            key.SetValue("UID", args(4))
            key.SetValue("PWD", LegacyDecrypter.Encrypt(args(5)))
        End Using
    End Sub
End Module
