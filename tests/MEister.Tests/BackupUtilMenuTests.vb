Imports BackupUtil

Public Class BackupUtilMenuTests
    ''' <summary>B1: the menu opens from the program's start, its buttons follow the settings, also from a settings file that cannot be written.</summary>
    <Fact>
    Public Sub MenuOpensWithButtonsFromTheSettings()
        ' With an empty server argument, both database buttons must be disabled. Enabled checks
        ' use AndAlso (both on), and disabled checks use OrElse (neither on).
        Install("")
        Dim version As String = Nothing
        Dim dbEnabled, filesEnabled As Boolean
        Ui.Run(AddressOf Menu.Start,
               Ui.Shown(Of frmMenu)(Sub(f)
                                        version = f.lblVersion.Text
                                        dbEnabled = f.btnBackup_DB.Enabled OrElse f.btnRestore_DB.Enabled
                                        filesEnabled = f.btnBackup_Files.Enabled AndAlso f.btnRestore_Files.Enabled
                                        f.Close()
                                    End Sub))
        Assert.StartsWith("Ver:", version)
        Assert.False(dbEnabled)
        Assert.True(filesEnabled)

        ' With a server address but the shared folder deleted, the roles swap: the database
        ' buttons are on and the file buttons off.
        Install("127.0.0.1,1")
        Directory.Delete(SharedDir, True)
        Ui.Run(AddressOf Menu.Start,
               Ui.Shown(Of frmMenu)(Sub(f)
                                        dbEnabled = f.btnBackup_DB.Enabled AndAlso f.btnRestore_DB.Enabled
                                        filesEnabled = f.btnBackup_Files.Enabled OrElse f.btnRestore_Files.Enabled
                                        f.Close()
                                    End Sub))
        Assert.True(dbEnabled)
        Assert.False(filesEnabled)

        Install("")
        ' chattr +i makes the settings file immutable, and exit code 0 confirms it took effect.
        ' The menu must still open with the database buttons off. Finally removes the flag so
        ' later installs can rewrite the file.
        Assert.Equal(0, Usb.Run("chattr", "+i " & SettingsFile))
        Try
            Ui.Run(AddressOf Menu.Start,
                   Ui.Shown(Of frmMenu)(Sub(f)
                                            dbEnabled = f.btnBackup_DB.Enabled OrElse f.btnRestore_DB.Enabled
                                            f.Close()
                                        End Sub))
        Finally
            Usb.Run("chattr", "-i " & SettingsFile)
        End Try
        Assert.False(dbEnabled)
    End Sub
End Class
