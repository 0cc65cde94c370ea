Imports BackupUtil

''' <summary>BackupUtil's file and USB jobs through the Windows shell stand-ins (stubs/shell).</summary>
Public Class BackupUtilFileTests
    Implements IDisposable

    ''' <summary>
    ''' Each Ui.Answer step adds to this list, in order. The asserts read a message's text from it
    ''' by position or as the last entry, so every expected dialog must be answered in the order it
    ''' appears.
    ''' </summary>
    Private ReadOnly seen As New List(Of String)
    ''' <summary>
    ''' This is the folder on the mounted drive that holds the copy of the shared folder. The B2
    ''' asserts look under it for DBBackup and AttachedFiles.
    ''' </summary>
    Private ReadOnly usbCopy As String = Path.Combine(Usb.Drive, "MEisterLE_Backup", "shared")

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets a started server, an install
    ''' pointed at that server and a freshly mounted drive. StartServer comes first because Install
    ''' is passed Server.
    ''' </summary>
    Public Sub New()
        StartServer()
        Install(Server)
        Usb.MountFresh()
    End Sub

    ''' <summary>
    ''' Releases any held Control or Shift, so a key held in one test does not carry into the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.HoldKeys(Keys.None)
    End Sub

    ''' <summary>
    ''' Selects the drive list entry whose DriveInfo.Name equals the given drive. Entries without a
    ''' DriveInfo are skipped. First throws if nothing matches, which fails the test before OK is
    ''' pressed.
    ''' </summary>
    Private Shared Function PickDrive(drive As String) As Ui.Step
        Return Ui.Shown(Of SelectDriveDialog)(Sub(f)
                                                  f.cboDrives.SelectedItem = f.cboDrives.Items.Cast(Of SelectDriveDialog.DriveInfoItem)().
                                                      First(Function(i) i.DriveInfo IsNot Nothing AndAlso i.DriveInfo.Name = drive)
                                                  f.btnOk.PerformClick()
                                              End Sub)
    End Function

    ''' <summary>
    ''' The steps answer the dialogs in the order they appear: the drive choice, then two message
    ''' boxes, both answered OK and recorded in seen. Control is held for the whole run.
    ''' </summary>
    Private Sub BackupToUsb()
        Ui.HoldKeys(Keys.Control)
        FromMenu(Sub() FullBackup(True), PickDrive(Usb.Drive), Ui.Answer(DialogResult.OK, seen), Ui.Answer(DialogResult.OK, seen))
    End Sub

    ''' <summary>B2: the database backup goes into DBBackup and the shared folder is mirrored to the drive.</summary>
    <Fact>
    Public Sub BackupToUsbMirrorsTheSharedFolderWithTheDatabaseBackup()
        ' old.txt exists before the first backup so it is copied. It is deleted before the second
        ' backup to show that the drive copy follows the shared folder.
        File.WriteAllText(Path.Combine(SharedDir, "AttachedFiles", "old.txt"), "old")
        BackupToUsb()
        Assert.True(File.Exists(Path.Combine(usbCopy, "DBBackup", "medb_Backup.BAK")))
        Assert.True(File.Exists(Path.Combine(usbCopy, "AttachedFiles", "old.txt")))
        Assert.Contains("完了しました", seen.Last())

        ' If the second backup only added files, the copy of old.txt would still be on the drive.
        ' The assert below needs it gone.
        File.Delete(Path.Combine(SharedDir, "AttachedFiles", "old.txt"))
        BackupToUsb()
        Assert.False(File.Exists(Path.Combine(usbCopy, "AttachedFiles", "old.txt")))
    End Sub

    ''' <summary>B2 stops without "done" when the database backup fails or the drive is too small for the copy.</summary>
    <Fact>
    Public Sub BackupToUsbStopsWhenTheDatabaseBackupOrTheCopyFails()
        ' This writes 20 * 1024 * 1024 = 20,971,520 bytes of value 1. Copying this file is the
        ' step expected to fail here, so FullBackup returns False and the last message says the
        ' backup cannot be made.
        File.WriteAllBytes(Path.Combine(SharedDir, "AttachedFiles", "big.bin"), Enumerable.Repeat(CByte(1), 20 * 1024 * 1024).ToArray())
        ' result starts True, so Assert.False proves FullBackup really returned False and did not
        ' leave the default.
        Dim result As Boolean = True
        Ui.HoldKeys(Keys.Control)
        FromMenu(Sub() result = FullBackup(True), PickDrive(Usb.Drive), Ui.Answer(DialogResult.OK, seen), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("バックアップできません", seen.Last())

        ' This reinstalls with the "nodb" argument. After it, the database backup step is the one
        ' expected to fail.
        Install(Server, "nodb")
        result = True
        Ui.HoldKeys(Keys.Control)
        ' Four OK answers are needed here against two above, because this path shows more message
        ' boxes before FullBackup returns. The last of them is the database error.
        FromMenu(Sub() result = FullBackup(True), PickDrive(Usb.Drive), Ui.Answer(DialogResult.OK, seen),
                 Ui.Answer(DialogResult.OK, seen), Ui.Answer(DialogResult.OK, seen), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("データベースをバックアップできません", seen.Last())
    End Sub

    ''' <summary>B3: a drive without the backup layout is not offered; with it the files and the database come back.</summary>
    <Fact>
    Public Sub RestoreFromUsbBringsBackFilesAndDatabase()
        ' No backup has reached the drive yet, so no drive is offered. The first message is
        ' answered, and then the empty drive dialog is cancelled.
        Ui.HoldKeys(Keys.Control)
        FromMenu(Sub() FullRestore(True), Ui.Answer(DialogResult.OK, seen), Ui.Shown(Of SelectDriveDialog)(Sub(f) f.btnCancel.PerformClick()))
        Assert.Contains("選択できるドライブがありません", seen.Last())

        ' list.txt is created before the backup and deleted after it, while a settings row is
        ' added after the backup. The restore must bring the file back and drop the row, showing
        ' both files and database return to the backup's state.
        File.WriteAllText(Path.Combine(SharedDir, "CheckLists", "list.txt"), "kept")
        BackupToUsb()
        Query("INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('AfterBackup', 'x')")
        File.Delete(Path.Combine(SharedDir, "CheckLists", "list.txt"))
        Dim result As Boolean
        Ui.HoldKeys(Keys.Control)
        ' The restore dialogs come in this order: drive OK, a message OK, the deletion password, a
        ' Yes confirmation, then a final OK.
        FromMenu(Sub() result = FullRestore(True),
                 Ui.Shown(Of SelectDriveDialog)(Sub(f) f.btnOk.PerformClick()),
                 Ui.Answer(DialogResult.OK, seen),
                 EnterPassword(DeletePassword),
                 Ui.Answer(DialogResult.Yes, seen),
                 Ui.Answer(DialogResult.OK, seen))
        Assert.True(result)
        Assert.True(File.Exists(Path.Combine(SharedDir, "CheckLists", "list.txt")))
        Assert.Equal(0, Query("SELECT * FROM MM_GlobalSettings WHERE FieldName = 'AfterBackup'").Rows.Count)
    End Sub

    ''' <summary>A full restore from the local shared folder when no backup folder was ever made.</summary>
    <Fact>
    Public Sub LocalFullRestoreWithoutABackupFolderSaysThereIsNoBackup()
        ' With DBBackup removed, the local restore has no backup file to use. result starts True
        ' so the False return is observed.
        Directory.Delete(Path.Combine(SharedDir, "DBBackup"))
        Dim result As Boolean = True
        FromMenu(Sub() result = FullRestore(False), Ui.Answer(DialogResult.OK, seen), EnterPassword(DeletePassword),
                 Ui.Answer(DialogResult.Yes, seen), Ui.Answer(DialogResult.OK, seen))
        Assert.False(result)
        Assert.Contains("バックアップファイルがありません", seen.Last())
    End Sub

    ''' <summary>B4 and B5: with Shift held the menu offers backup and restore at any location.</summary>
    <Fact>
    Public Sub AnyLocationBackupAndRestoreFromTheMenu()
        ' With Shift held, the menu's full backup button runs and is answered by two OKs. The .BAK
        ' lands in the local shared folder's DBBackup and is reused as the restore input below.
        Ui.HoldKeys(Keys.Shift)
        Ui.Run(AddressOf Menu.Start,
               Ui.Shown(Of frmMenu)(Sub(f) f.btnBackup_Full.PerformClick()),
               Ui.Answer(DialogResult.OK, seen),
               Ui.Answer(DialogResult.OK, seen))
        Dim bak = Path.Combine(SharedDir, "DBBackup", "medb_Backup.BAK")
        Assert.True(File.Exists(bak))
        Assert.Contains("コピー／バックアップ", seen.Last())

        ' The restore source folder is named "shared", the same as the shared folder; the B9 test
        ' shows a folder of another name is refused. The steps run in order: password, Yes, pick
        ' the .bak, OK, pick the folder, OK.
        Dim source = Path.Combine(Root, "restore-source", "shared")
        Directory.CreateDirectory(Path.Combine(source, "AttachedFiles"))
        File.WriteAllText(Path.Combine(source, "AttachedFiles", "back.txt"), "back")
        Query("INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('AfterBackup', 'x')")
        Ui.HoldKeys(Keys.Shift)
        Ui.Run(AddressOf Menu.Start,
               Ui.Shown(Of frmMenu)(Sub(f) f.btnRestore_Full.PerformClick()),
               EnterPassword(DeletePassword),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.ChooseFile(bak),
               Ui.Answer(DialogResult.OK, seen),
               Ui.ChooseFolder(source),
               Ui.Answer(DialogResult.OK, seen))
        Assert.Contains("復元処理が完了しました", seen.Last())
        Assert.Equal(0, Query("SELECT * FROM MM_GlobalSettings WHERE FieldName = 'AfterBackup'").Rows.Count)
        Assert.True(File.Exists(Path.Combine(SharedDir, "AttachedFiles", "back.txt")))
    End Sub

    ''' <summary>B7: the prompt refuses an empty folder; the shared folder is mirrored with its log, into the same folder next time.</summary>
    <Fact>
    Public Sub BackupFilesMirrorsIntoTheChosenFolder()
        ' The target is recreated empty, so leftovers from an earlier run cannot satisfy or break
        ' the existence asserts.
        Dim target = Path.Combine(Root, "files-target")
        If Directory.Exists(target) Then Directory.Delete(target, True)
        Directory.CreateDirectory(target)
        File.WriteAllText(Path.Combine(SharedDir, "AttachedFiles", "a.txt"), "a")
        ' Backup_Files runs twice in one run. The first prompt gets an empty folder, which is
        ' refused, and then the target. The second prompt is confirmed with whatever text it
        ' already shows, so the asserts also check which folder it reuses.
        FromMenu(Sub()
                     Backup_Files(False)
                     Backup_Files(False)
                 End Sub,
                 Ui.Shown(Of frmPrompt_Files)(Sub(f)
                                                  f.txtTargetDir_Files.Text = ""
                                                  f.btnOK.PerformClick()
                                              End Sub),
                 Ui.Answer(DialogResult.OK, seen),
                 Ui.Shown(Of frmPrompt_Files)(Sub(f)
                                                  f.txtTargetDir_Files.Text = target
                                                  f.btnOK.PerformClick()
                                              End Sub),
                 Ui.Answer(DialogResult.OK, seen),
                 Ui.Shown(Of frmPrompt_Files)(Sub(f) f.btnOK.PerformClick()),
                 Ui.Answer(DialogResult.OK, seen))
        ' seen(0) is the refusal of the empty folder. seen(1) is the first backup's success
        ' message.
        Assert.Contains("指定してください", seen(0))
        Assert.Contains("バックアップしました", seen(1))
        Assert.True(File.Exists(Path.Combine(target, "MEisterLEバックアップ", "AttachedFiles", "a.txt")))
        ' No nested MEisterLEバックアップ folder means the second run backed up into the same target,
        ' not into the backup folder it had just made.
        Assert.False(Directory.Exists(Path.Combine(target, "MEisterLEバックアップ", "MEisterLEバックアップ")))
        Assert.True(File.Exists(Path.Combine(SharedDir, "BackupUtil", "BackupLog_Files.log")))
    End Sub

    ''' <summary>B9: a folder of another name is refused; the right one is copied back, nothing deleted.</summary>
    <Fact>
    Public Sub RestoreFilesCopiesBackFromAFolderOfTheSameName()
        ' The folder is named "other", which differs from the shared folder's name. The No answer
        ' to the resulting message ends the restore with False.
        Dim wrong = Path.Combine(Root, "restore-wrong", "other")
        Directory.CreateDirectory(wrong)
        Dim result As Boolean = True
        FromMenu(Sub() result = Restore_Files(False), Ui.ChooseFolder(wrong), Ui.Answer(DialogResult.No, seen))
        Assert.False(result)
        Assert.Contains("名前が異なります", seen.Last())

        Dim source = Path.Combine(Root, "restore-right", "shared")
        Directory.CreateDirectory(Path.Combine(source, "CheckLists"))
        File.WriteAllText(Path.Combine(source, "CheckLists", "c.txt"), "c")
        ' stays.txt exists only locally. It must survive the restore, showing files are copied
        ' back without deleting extras.
        File.WriteAllText(Path.Combine(SharedDir, "AttachedFiles", "stays.txt"), "s")
        FromMenu(Sub() result = Restore_Files(False), Ui.ChooseFolder(source), Ui.Answer(DialogResult.OK, seen))
        Assert.True(result)
        Assert.True(File.Exists(Path.Combine(SharedDir, "CheckLists", "c.txt")))
        Assert.True(File.Exists(Path.Combine(SharedDir, "AttachedFiles", "stays.txt")))
    End Sub

    ''' <summary>B10: both folders must exist; the saved folders are shown again next time.</summary>
    <Fact>
    Public Sub SettingsRequireBothFoldersAndAreKept()
        ' db and files are created; the "missing" folder used below never is.
        Dim db = Path.Combine(Root, "settings-db"), files = Path.Combine(Root, "settings-files")
        Directory.CreateDirectory(db) : Directory.CreateDirectory(files)
        Dim shownAgain As String = Nothing
        ' Two dialogs are opened but three form steps follow. After the refusal the first dialog
        ' stays open, the second step finishes it (the files folder typed in step one is still
        ' there), and the third step reads the second dialog.
        FromMenu(Sub()
                     Using f As New frmSettings
                         f.ShowDialog()
                     End Using
                     Using f As New frmSettings
                         f.ShowDialog()
                     End Using
                 End Sub,
                 Ui.Shown(Of frmSettings)(Sub(f)
                                              f.txtTargetDir_DB.Text = Path.Combine(Root, "missing")
                                              f.txtTargetDir_Files.Text = files
                                              f.btnOK.PerformClick()
                                          End Sub),
                 Ui.Answer(DialogResult.OK, seen),
                 Ui.Shown(Of frmSettings)(Sub(f)
                                              f.txtTargetDir_DB.Text = db
                                              f.btnOK.PerformClick()
                                          End Sub),
                 Ui.Answer(DialogResult.Yes, seen),
                 Ui.Shown(Of frmSettings)(Sub(f)
                                              shownAgain = f.txtTargetDir_DB.Text & "|" & f.txtTargetDir_Files.Text
                                              f.btnCancel.PerformClick()
                                          End Sub))
        ' seen(0) is the refusal of the missing database folder. shownAgain proves both saved
        ' folders are filled into a new dialog.
        Assert.Contains("データベースのバックアップ先が不正です", seen(0))
        Assert.Equal(db & "|" & files, shownAgain)
    End Sub
End Class
