Imports BackupUtil
Imports GlobalDefinitions

''' <summary>BackupUtil's database jobs against the SQL Server stand-in.</summary>
Public Class BackupUtilDatabaseTests
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts with an empty list. Only the
    ''' Ui.Answer calls handed this list add to it, so seen(0) and seen.Last() name the first and
    ''' last of those answered messages, not of every dialog.
    ''' </summary>
    Private ReadOnly seen As New List(Of String)

    Public Sub New()
        ' This runs before every test. The row counts asserted below (one installed
        ' MM_GlobalSettings row, and two after one insert) rely on this install happening before
        ' each test.
        StartServer()
        Install(Server)
    End Sub

    Private Function BackupFile() As String
        Return Path.Combine(SharedDir, "DBBackup", "medb_Backup.BAK")
    End Function

    <Fact>
    Public Sub MenuProbeFindsOnlyAnInstalledDatabase()
        Dim installed As Boolean
        ' The first probe sees the medb that the constructor installed. Reinstalling with "nodb"
        ' is what has to leave medb absent, so the same probe then reports False.
        FromMenu(Sub() installed = DBInstalled_medb)
        Assert.True(installed)
        Install(Server, "nodb")
        FromMenu(Sub() installed = DBInstalled_medb)
        Assert.False(installed)
    End Sub

    ''' <summary>B6: the prompt checks the folder; the permission step fails here and asks to go on.</summary>
    <Fact>
    Public Sub BackupDbWritesTheBakFileIntoTheChosenFolder()
        Dim target = Path.Combine(Root, "dbcopy")
        Directory.CreateDirectory(target)
        ' Removing any file left by an earlier run makes the final File.Exists prove that this run
        ' wrote it. File.Delete does nothing when the file is absent, and the folder was just
        ' created.
        File.Delete(Path.Combine(target, "medb_Backup.BAK"))
        ' The answers script the folder prompt, then Yes to go on after the permission failure,
        ' then OK to the success notice. Both answers record into seen, so seen(0) holds the
        ' access-rights failure and seen(1) the backed-up notice.
        FromMenu(Sub() Backup.Backup_DB(False),
                 Ui.Shown(Of frmPrompt_DB)(Sub(f)
                                               f.txtTargetDir_DB.Text = target
                                               f.btnOK.PerformClick()
                                           End Sub),
                 Ui.Answer(DialogResult.Yes, seen),
                 Ui.Answer(DialogResult.OK, seen))
        Assert.Contains("アクセス権の設定に失敗", seen(0))
        Assert.Contains("バックアップしました", seen(1))
        Assert.True(File.Exists(Path.Combine(target, "medb_Backup.BAK")))
    End Sub

    ''' <summary>B6 then B8 in one run of the menu, a wrong password between: the restore brings back the backup.</summary>
    <Fact>
    Public Sub RestoreDbAfterBackupInTheSameRunBringsBackTheBackedUpData()
        Dim result As Boolean
        ' Restore_DB runs twice. The first call ends at the wrong password, where an OK dismisses
        ' the mismatch message. Only the second call's return value is kept, and only the last
        ' answer records into seen.
        FromMenu(Sub()
                     Backup.Backup_DB(False)
                     ' This row is added after the backup, so its absence after the restore (0
                     ' rows) shows the data came from the .BAK file. The DeletePassword row (1)
                     ' shows the restored database still holds its settings.
                     Query("INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('AfterBackup', 'x')")
                     Backup.Restore_DB(False)
                     result = Backup.Restore_DB(False)
                 End Sub,
                 Ui.Shown(Of frmPrompt_DB)(Sub(f)
                                               ' The folder is the DBBackup folder under SharedDir.
                                               ' The backup written there takes the name
                                               ' medb_Backup.BAK, which is the file that ChooseFile
                                               ' later picks for the restore.
                                               f.txtTargetDir_DB.Text = Path.GetDirectoryName(BackupFile())
                                               f.btnOK.PerformClick()
                                           End Sub),
                 Ui.Answer(DialogResult.Yes),
                 Ui.Answer(DialogResult.OK),
                 EnterPassword("wrong"),
                 Ui.Answer(DialogResult.OK),
                 EnterPassword(DeletePassword),
                 Ui.Answer(DialogResult.Yes),
                 Ui.ChooseFile(BackupFile()),
                 Ui.Answer(DialogResult.OK),
                 Ui.Answer(DialogResult.OK, seen))
        Assert.True(result)
        Assert.Contains("復元しました", seen.Last())
        Assert.Equal(0, Query("SELECT * FROM MM_GlobalSettings WHERE FieldName = 'AfterBackup'").Rows.Count)
        Assert.Equal(1, Query("SELECT * FROM MM_GlobalSettings WHERE FieldName = 'DeletePassword'").Rows.Count)
    End Sub

    ''' <summary>B8 while another client uses the database: refused, and the database keeps its rows.</summary>
    <Fact>
    Public Sub RestoreDbRefusedWhileInUseKeepsTheDatabase()
        ' The backup is taken directly with SQL, so no prompt is involved. WITH INIT replaces any
        ' backup set already in the file.
        Query("BACKUP DATABASE medb TO DISK = '" & BackupFile() & "' WITH INIT")
        Query("INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('AfterBackup', 'x')")
        Dim result As Boolean = True
        ' Pooling=false makes this a session of its own that really closes on Dispose. While it is
        ' open, medb is in use, and that is what the restore must refuse.
        Using other As New System.Data.SqlClient.SqlConnection(String.Format("server={0};Initial Catalog=medb;User Id={1};Password={2};Pooling=false", Server, User, Password))
            other.Open()
            FromMenu(Sub() result = Backup.Restore_DB(False),
                     EnterPassword(DeletePassword),
                     Ui.Answer(DialogResult.Yes),
                     Ui.ChooseFile(BackupFile()),
                     Ui.Answer(DialogResult.OK),
                     Ui.Answer(DialogResult.OK, seen))
        End Using
        Assert.False(result)
        Assert.Contains("復元できません", seen.Last())
        ' Two rows means the installed row plus AfterBackup, so the refused restore changed
        ' nothing.
        Assert.Equal(2, Query("SELECT * FROM MM_GlobalSettings").Rows.Count)
    End Sub

    ''' <summary>B8's refusals: wrong password, a file not named medb*, a damaged backup.</summary>
    <Fact>
    Public Sub RestoreDbRefusesWrongPasswordForeignFileAndDamagedBackup()
        Dim result As Boolean = True
        ' A wrong password ends the job at once: one OK for the mismatch message, with no
        ' confirmation and no file choice.
        FromMenu(Sub() result = Backup.Restore_DB(False), EnterPassword("wrong"), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("パスワードが一致しません", seen.Last())

        ' The name does not start with medb, and the name alone sets this case apart from the
        ' damaged file below.
        Dim foreign = Path.Combine(Root, "other_Backup.BAK")
        File.WriteAllText(foreign, "x")
        result = True
        FromMenu(Sub() result = Backup.Restore_DB(False), EnterPassword(DeletePassword), Ui.Answer(DialogResult.Yes, seen),
                 Ui.ChooseFile(foreign), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("選択されたファイルは正しくありません", seen.Last())

        Dim damaged = Path.Combine(Root, "medb_damaged.bak")
        File.WriteAllText(damaged, "not a backup")
        result = True
        ' The name passes, so this case answers one more message than the foreign file does. The
        ' last recorded text is the cannot-restore message.
        FromMenu(Sub() result = Backup.Restore_DB(False), EnterPassword(DeletePassword), Ui.Answer(DialogResult.Yes, seen),
                 Ui.ChooseFile(damaged), Ui.Answer(DialogResult.OK, seen), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("復元できません", seen.Last())
    End Sub

    ''' <summary>B8 from a backup whose path holds no underscore (medb.bak).</summary>
    <Fact>
    Public Sub RestoreDbTakesABackupNamedWithoutAnUnderscore()
        ' A name with no underscore, unlike medb_Backup.BAK used elsewhere, must still be accepted
        ' and restored.
        Dim plain = Path.Combine(Root, "medb.bak")
        Query("BACKUP DATABASE medb TO DISK = '" & plain & "' WITH INIT")
        Query("INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('AfterBackup', 'x')")
        Dim result As Boolean
        FromMenu(Sub() result = Backup.Restore_DB(False), EnterPassword(DeletePassword), Ui.Answer(DialogResult.Yes),
                 Ui.ChooseFile(plain), Ui.Answer(DialogResult.OK), Ui.Answer(DialogResult.OK, seen))
        Assert.True(result)
        Assert.Contains("復元しました", seen.Last())
        Assert.Equal(0, Query("SELECT * FROM MM_GlobalSettings WHERE FieldName = 'AfterBackup'").Rows.Count)
    End Sub

    ''' <summary>B8 with no database installed: the initial medb.db_ file creates it.</summary>
    <Fact>
    Public Sub RestoreDbFromInitialFileCreatesTheDatabase()
        Dim initial = Path.Combine(Root, "medb.db_")
        Query("BACKUP DATABASE medb TO DISK = '" & initial & "' WITH INIT")
        ' This passes "master" as the second argument, since SQL Server will not drop a database
        ' from a connection that is using it.
        Query("DROP DATABASE medb", "master")
        Dim result As Boolean
        ' With no database there is no password step. The file choice comes first, then the notice
        ' that the database will be created (seen(0)), then a final OK.
        FromMenu(Sub() result = Backup.Restore_DB(False),
                 Ui.ChooseFile(initial),
                 Ui.Answer(DialogResult.OK, seen),
                 Ui.Answer(DialogResult.OK, seen))
        Assert.True(result)
        Assert.Contains("作成します", seen(0))
        ' One row, as the install left it when the backup was taken, shows the database was
        ' created from the initial file.
        Assert.Equal(1, Query("SELECT * FROM MM_GlobalSettings").Rows.Count)
    End Sub

    ''' <summary>B11: the sessions on the database are listed and Kill ends them.</summary>
    <Fact>
    Public Sub ProcessListShowsSessionsAndKillEndsThem()
        ' This is the only other session on medb, so the list shows exactly one row. Pooling=false
        ' keeps it a separate session that Kill can end.
        Using other As New System.Data.SqlClient.SqlConnection(String.Format("server={0};Initial Catalog=medb;User Id={1};Password={2};Pooling=false", Server, User, Password))
            other.Open()
            Dim listed, afterKill As Integer
            FromMenu(Sub()
                         Using f As New F_DBProcesses
                             f.ShowDialog()
                         End Using
                     End Sub,
                     Ui.Shown(Of F_DBProcesses)(Sub(f)
                                                    listed = f.dgvProcesses.RowCount
                                                    f.btnKill.PerformClick()
                                                End Sub),
                     Ui.Answer(DialogResult.Yes),
                     Ui.Shown(Of F_DBProcesses)(Sub(f)
                                                    afterKill = f.dgvProcesses.RowCount
                                                    f.btnCancel.PerformClick()
                                                End Sub))
            ' A count of 0 after Kill means the form lists the sessions again afterwards. The
            ' ThrowsAny shows the killed connection can no longer run a command.
            Assert.Equal(1, listed)
            Assert.Equal(0, afterKill)
            Assert.ThrowsAny(Of Exception)(Sub() Call New System.Data.SqlClient.SqlCommand("SELECT 1", other).ExecuteScalar())
        End Using
    End Sub

    ''' <summary>B12: Cancel, and No at the final confirmation, both refuse.</summary>
    <Fact>
    Public Sub EnterPasswordCancelAndFinalNoRefuse()
        Dim cancelled, declined As Boolean
        ' Cancel at the password form must return False with no further dialog. The second run
        ' gives the right password and then No to the are-you-sure question, which also returns
        ' False.
        FromMenu(Sub() cancelled = Common.EnterPassword("x"),
                 Ui.Shown(Of frmEnterPassword)(Sub(f) f.btnCancel.PerformClick()))
        FromMenu(Sub() declined = Common.EnterPassword("x"), EnterPassword(DeletePassword), Ui.Answer(DialogResult.No, seen))
        Assert.False(cancelled)
        Assert.False(declined)
        Assert.Contains("本当によろしいですか", seen.Last())
    End Sub
End Class
