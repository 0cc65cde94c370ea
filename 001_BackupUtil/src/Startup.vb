' Starts the menu either as a standalone application after reading ini settings, or as a modal
' dialog from a host after upgrading saved user settings and clearing IsStandAlone.
Imports GlobalDefinitions

Public Module Startup

    ''' <summary>単独起動: 設定を読み込んでメニューを表示する</summary>
    Public Sub Main()
        MEisterDataImport.M_Common.CMN_ReadIniSetting()
        Application.Run(New frmMenu)
    End Sub

    Public Function MainMenu_ShowDialog() As DialogResult
        If My.Settings.UpgradeRequired Then
            My.Settings.Upgrade()
            My.Settings.UpgradeRequired = False
            My.Settings.Save()
        End If
        BackupUtil.Backup.IsStandAlone = False
        Using frmMain As New frmMenu
            Return frmMain.ShowDialog
        End Using
    End Function
End Module
