' Backs up and restores a SQL Server database and a shared data folder, either to local folders or
' to a removable drive. Database work runs through BackUpDatabase, DropDatabase and
' RestoreDatabase over a master connection, and GetDatabaseDir supplies the server's data
' directory for the restored files. Folder work writes a small batch script that calls robocopy or
' xcopy, runs it and waits for it to end. FullBackup and FullRestore chain these steps around the
' DBBackup subfolder of the shared folder: the database backup is written there before the folder
' is mirrored to the drive, and on restore the folder is mirrored back before the database is
' restored from it. The module-level ContinueOperation flag records whether the last database
' restore went ahead.
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports MedicalSupport.Common.Base.SystemBase
Imports GlobalDefinitions

Public Module Backup

    ''' <summary>
    ''' Plain value record of one server session: ids, host and program names, network address,
    ''' login and last-batch times, and status.
    ''' </summary>
    Public Structure DBProcessInfo
        Public spid As Integer
        Public dbid As Integer
        Public name As String
        Public hostname As String
        Public program_name As String
        Public net_address As String
        Public login_time As DateTime
        Public last_batch As DateTime
        Public status As String
    End Structure

    Public Const DBName_Dep As String = "Depreciation"

    Public IsStandAlone As Boolean = True 'スタンドアロンか

    ''' <summary>
    ''' Set to False by each cancelled or failed step of Restore_DB_FromUSB and of the confirmation
    ''' in Restore_DB, and to True once the user confirms the restore.
    ''' </summary>
    Public ContinueOperation As Boolean
#Region "データベースのデータファイルやログファイルが保存されているディレクトリを返す"
    ''' <summary>
    ''' データベースのデータファイルやログファイルが保存されているディレクトリを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetDatabaseDir() As String
        ' Opens its own connection to master with the credentials in Definitions.DBInfo, separate
        ' from any DB_Connect connection, and reads the path of master's data file from
        ' sysdatabases. The directory of that file is returned and created if missing. An empty
        ' result or any exception returns the Windows System folder instead.
        Dim masterConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim Adapter As SqlDataAdapter
        Dim tblMaster As New DataTable
        Dim connectionString As String
        Try
            '// --- Master データベースへの接続文字列を生成 --------------

            ' SQL接続文字列の生成
            connectionString = "server=" & Definitions.DBInfo.Server & _
                                ";Initial Catalog=master;User Id=" & Definitions.DBInfo.UID & _
                                ";Password=" & Definitions.DBInfo.PWD & ";"

            '// --- Master データベースへの接続 ------------------------

            masterConnection = New SqlConnection(connectionString)
            masterConnection.Open()

            '// ===[masterデータベースを現在使用しているファイルパスを取得]==========================================

            Dim sqlstr_server As String = "SELECT filename FROM sysdatabases WHERE name = 'master'"
            SqlCommand = New SqlCommand
            SqlCommand.Connection = masterConnection '関連付ける
            SqlCommand.CommandType = CommandType.Text
            SqlCommand.CommandText = sqlstr_server
            SqlCommand.ExecuteNonQuery()
            Adapter = New SqlDataAdapter(SqlCommand)
            ' Fill runs the query on the already open connection and leaves it open, so it is
            ' closed explicitly on the next line.
            Adapter.Fill(tblMaster)
            masterConnection.Close()
            If tblMaster.Rows.Count = 0 Then
                Return Environment.GetFolderPath(Environment.SpecialFolder.System)
            End If

            ' Only the first row is read; for a master file at C:\SQLData\master.mdf the returned
            ' directory is C:\SQLData.
            Dim mdfFileName As String = CType(tblMaster.Rows(0)(0), String)
            Dim dirName As String = System.IO.Path.GetDirectoryName(mdfFileName)
            If System.IO.Directory.Exists(dirName) = False Then
                System.IO.Directory.CreateDirectory(dirName)
            End If

            Return dirName

        Catch ex As Exception
            '何かあったら取り敢えず
            Return Environment.GetFolderPath(Environment.SpecialFolder.System)
        Finally
            ' The table, adapter and command are disposed on every exit path, including the early
            ' System-folder returns.
            If IsNothing(tblMaster) = False Then
                tblMaster.Dispose()
                tblMaster = Nothing
            End If
            If IsNothing(Adapter) = False Then
                Adapter.Dispose()
                Adapter = Nothing
            End If
            If IsNothing(SqlCommand) = False Then
                SqlCommand.Dispose()
                SqlCommand = Nothing
            End If
        End Try

    End Function
#End Region

#Region "データベースのバックアップ処理"
    ''' <summary>
    ''' データベースのバックアップ処理
    ''' </summary>
    ''' <param name="DoBackground"></param>
    ''' <returns>バックアップした場合は True</returns>
    ''' <remarks></remarks>
    Public Function Backup_DB(ByVal DoBackground As Boolean) As Boolean
        ' In the background the folder comes from My.Settings.BackupDestDir_DB, which FullBackup
        ' sets just before calling here. Otherwise the prompt form supplies it, and Cancel returns
        ' False before anything is written.
        Dim destinationPath As String
        If DoBackground = True Then
            destinationPath = My.Settings.BackupDestDir_DB
        Else
            Using frm As New frmPrompt_DB
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    destinationPath = frm.BackupDestination
                Else
                    Return False
                End If
            End Using
        End If

        ' The target folder is created first so the backup always has somewhere to go, even on the
        ' first run after the setting changes.
        If (System.IO.Directory.Exists(destinationPath) = False) Then
            System.IO.Directory.CreateDirectory(destinationPath)
        End If

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' A result of 0 from BackUpDatabase counts as success; every other value is treated as
        ' failure by the message and by the return value.
        Dim i As Integer = BackUpDatabase(destinationPath, Nothing)

        Windows.Forms.Cursor.Current = Cursors.Default

        ' The result is only shown in the foreground. In the background the caller reports it.
        If i = 0 Then
            If DoBackground = False Then MessageBox.Show("データベースをバックアップしました。" & vbCrLf & vbCrLf & destinationPath, "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Else
            If DoBackground = False Then MessageBox.Show("データベースをバックアップできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return i = 0
    End Function
#End Region

    ''' <summary>
    ''' Shows the drive picker, passing restore to its constructor, and returns the chosen item. It
    ''' returns Nothing when the dialog is closed without OK, which both full operations treat as a
    ''' cancel.
    ''' </summary>
    Private Function SelectUsbDrive(ByVal restore As Boolean) As SelectDriveDialog.DriveInfoItem
        Using dlg As New SelectDriveDialog(restore)
            If dlg.ShowDialog = DialogResult.OK Then
                Return dlg.SelectedItem
            End If
        End Using

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns False when the user cancels drive selection or a confirmation, or when the database
    ''' backup or the copy to the drive fails.
    ''' </summary>
    Public Function FullBackup(ByVal toUsbMemory As Boolean) As Boolean
        Dim sItem As SelectDriveDialog.DriveInfoItem = Nothing
        If toUsbMemory = True Then
            sItem = SelectUsbDrive(False)

            If IsNothing(sItem) = True Then
                Return False
            End If

            Dim msg As String
            ' For drive E:\ the backup lives in a fixed-name folder directly under E:\, and the
            ' wording of the confirmation depends on whether that folder already exists.
            Dim usbBackupPath As String = IO.Path.Combine(sItem.DriveInfo.Name, "MEisterLE_Backup")
            If IO.Directory.Exists(usbBackupPath) = True Then
                msg = String.Format("{0}" & vbCrLf & "上記のバックアップが更新されます。" & vbCrLf & vbCrLf & "処理を開始してもよろしいですか？", usbBackupPath)
            Else
                msg = String.Format("{0}" & vbCrLf & "上記の場所にバックアップが作成されます。" & vbCrLf & vbCrLf & "処理を開始してもよろしいですか？", usbBackupPath)
            End If

            ' Button2, Cancel, is the default button, so pressing Enter does not start the backup.
            If MessageBox.Show(msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If

        Else
            '確認します
            If MessageBox.Show("バックアップを開始します。よろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If

        End If
        ' Both saved destinations are pointed at SharedFolder\DBBackup and saved before
        ' Backup_DB(True) runs, because the background path of Backup_DB reads BackupDestDir_DB.
        ' Since DBBackup lies inside the shared folder, the new database backup is included when
        ' that folder is mirrored to the drive.
        Dim dbBackupDir As String = IO.Path.Combine(Definitions.PATHInfo.SharedFolder, "DBBackup")   '追加
        My.Settings.BackupDestDir_Full = dbBackupDir
        My.Settings.BackupDestDir_DB = dbBackupDir
        My.Settings.Save()
        'データベース
        If Backup_DB(True) = False Then
            ' Backup_DB shows nothing in background mode, so the failure is reported here.
            MessageBox.Show("データベースをバックアップできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' The drive copy runs only after the database backup has succeeded, so the drive never
        ' receives a shared folder that lacks the current backup.
        If toUsbMemory = True Then
            If BackupToUsbMemory(sItem) = False Then Return False
            MessageBox.Show("処理が完了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Else
            Dim di As New System.IO.DirectoryInfo(Definitions.PATHInfo.SharedFolder)
            MessageBox.Show("データベースのバックアップファイルを作成しました。" + vbCrLf + vbCrLf + _
                            "このメッセージの OK ボタンをクリックした後に表示される" + _
                            " 「" + di.Name + "」 フォルダーを" + vbCrLf + _
                             "任意の場所に" + " コピー／バックアップ してください。", "情報", MessageBoxButtons.OK, MessageBoxIcon.None)
            ' explorer.exe with /Select opens the parent folder with the shared folder
            ' highlighted, ready for the user to copy it as the message asks.
            With New Process
                .StartInfo.FileName = "explorer.exe"
                .StartInfo.Arguments = "/Select ,""" + Definitions.PATHInfo.SharedFolder + """"
                .Start()
            End With
        End If

        Return True

    End Function

    ''' <summary>
    ''' Asks for a drive or a plain confirmation, then the data password, then optionally mirrors
    ''' the shared folder back from the drive, and finally restores the database from
    ''' SharedFolder\DBBackup. Any cancel or failure returns False, and nothing is changed before
    ''' the password is accepted.
    ''' </summary>
    Public Function FullRestore(ByVal fromUsbMemory As Boolean) As Boolean
        Dim sItem As SelectDriveDialog.DriveInfoItem = Nothing
        If fromUsbMemory = True Then
            sItem = SelectUsbDrive(True)

            If IsNothing(sItem) = True Then
                Return False
            End If

            ' The restore source is the same fixed folder on the drive that FullBackup writes, so
            ' a drive without it is rejected before any confirmation.
            Dim usbBackupPath As String = IO.Path.Combine(sItem.DriveInfo.Name, "MEisterLE_Backup")

            If IO.Directory.Exists(usbBackupPath) = False Then
                MessageBox.Show(usbBackupPath + vbCrLf + vbCrLf + "バックアップデータが見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Dim msg As String = String.Format("{0}" & vbCrLf & vbCrLf & "上記の場所から復元されます。" & vbCrLf & "処理を開始してもよろしいですか？", usbBackupPath)
            If MessageBox.Show(msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If
        Else
            '確認します
            If MessageBox.Show("復元を開始します。よろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If
        End If

        If EnterPassword("データ操作用パスワードを入力してください。", Nothing, False, False) = False Then
            Return False
        End If

        ' The mirror from the drive runs before the database restore, so DBBackup then holds the
        ' drive's backup files rather than the local ones.
        If fromUsbMemory = True Then
            If RestoreFromUsbMemory(sItem) = False Then Return False
        End If
        ' The saved destinations are reset to SharedFolder\DBBackup, matching FullBackup.
        Dim dbBackupDir As String = IO.Path.Combine(Definitions.PATHInfo.SharedFolder, "DBBackup")   '追加
        My.Settings.BackupDestDir_Full = dbBackupDir
        My.Settings.BackupDestDir_DB = dbBackupDir
        My.Settings.Save()

        ' Restore_DB_FromUSB picks its file from the local DBBackup folder. Without a drive, sItem
        ' is Nothing and the files already in that folder are used.
        Return Restore_DB_FromUSB(sItem)

    End Function

    ''' <summary>
    ''' Mirrors the shared folder into a subfolder of the drive's backup folder named like the
    ''' shared folder. For D:\Data\Shared and drive E:\, the target is E:\, then the fixed backup
    ''' folder, then Shared.
    ''' </summary>
    Private Function BackupToUsbMemory(ByVal item As SelectDriveDialog.DriveInfoItem) As Boolean

        Dim bat As New System.Text.StringBuilder

        Dim di As New System.IO.DirectoryInfo(Definitions.PATHInfo.SharedFolder)
        Dim fromDir As String = di.FullName

        Dim toDir As String = IO.Path.Combine(item.DriveInfo.Name, "MEisterLE_Backup", di.Name)

        ' A trailing separator before the closing quote would be read by the command line as an
        ' escaped quote, so it is removed; D:\Data\Shared\ becomes D:\Data\Shared.
        If fromDir.EndsWith(System.IO.Path.DirectorySeparatorChar) = True Then
            fromDir = fromDir.Substring(0, fromDir.Length - 1)
        End If

        ' /mir also deletes files on the drive that are no longer in the shared folder, so the
        ' drive copy matches the source exactly.
        bat.AppendLine(String.Format("robocopy ""{0}"" ""{1}"" /mir", fromDir, toDir))

        ' The script is written to the user's temp folder under a fixed name, replacing any
        ' earlier one.
        Dim batPath As String = IO.Path.Combine(IO.Path.GetTempPath, "MEisterLE_Backup.bat")

        Dim sw As New IO.StreamWriter(batPath)
        sw.WriteLine(bat.ToString)
        sw.Flush()
        sw.Close()
        ' A failure to start the process or delete the batch, and a robocopy exit code of 8 or more
        ' (some files could not be copied), reach the Catch.
        Try
            With New Process
                .StartInfo.FileName = batPath
                .Start()
                .WaitForExit()
                If .ExitCode >= 8 Then Throw New IO.IOException("robocopy: " & .ExitCode)
            End With
            ' The script is deleted only when robocopy succeeds; on failure it stays in the temp
            ' folder.
            IO.File.Delete(batPath)
        Catch ex As Exception
            MessageBox.Show("指定されたドライブにバックアップできません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

#Region "添付ファイル等のバックアップ処理"
    ''' <summary>
    ''' 添付ファイル等のバックアップ処理
    ''' </summary>
    ''' <param name="DoBackground"></param>
    ''' <remarks></remarks>
    Public Sub Backup_Files(ByVal DoBackground As Boolean)

        ' The shared folder is the copy source. It is rejected when missing or equal to the System
        ' folder, the path GetDatabaseDir falls back to.
        Dim sourcePath As String = Definitions.PATHInfo.SharedFolder

        If IO.Directory.Exists(sourcePath) = False OrElse sourcePath = Environment.GetFolderPath(Environment.SpecialFolder.System) Then
            MessageBox.Show("MEister LE 用フォルダが見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        '念のため最後が\で終わるようなら取り除く
        If sourcePath(sourcePath.Length - 1) = IO.Path.DirectorySeparatorChar Then sourcePath = Left(sourcePath, sourcePath.Length - 1)

        ' In the background the destination is the saved BackupDestDir_Files setting; otherwise
        ' the prompt form supplies it, and Cancel returns with nothing copied.
        Dim destinationPath As String
        If DoBackground = True Then
            '保存先を取得
            destinationPath = My.Settings.BackupDestDir_Files
        Else
            '保存先を取得
            Using frm As New frmPrompt_Files
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    destinationPath = frm.BackupDestination
                Else
                    Return
                End If
            End Using
        End If

        '念のため最後が\で終わるようなら取り除く
        If destinationPath(destinationPath.Length - 1) = IO.Path.DirectorySeparatorChar Then destinationPath = Left(destinationPath, destinationPath.Length - 1)
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The script and its log are kept in SharedFolder\BackupUtil, which lies inside the source
        ' tree that robocopy mirrors.
        Dim batDir As String = IO.Path.Combine(Definitions.PATHInfo.SharedFolder, "BackupUtil")
        If IO.Directory.Exists(batDir) = False Then
            IO.Directory.CreateDirectory(batDir)
        End If

        Dim batFilePath As String = IO.Path.Combine(batDir, "backup_files.bat")
        ' An earlier script and log are removed so each run starts with a fresh log.
        If IO.File.Exists(batFilePath) = True Then IO.File.Delete(batFilePath)

        Dim logFilePath As String = IO.Path.Combine(batDir, "BackupLog_Files.log")
        If IO.File.Exists(logFilePath) = True Then IO.File.Delete(logFilePath)

        ' The script is written in Shift-JIS, matching its Japanese echo text.
        Dim sw As New IO.StreamWriter(batFilePath, False, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
        sw.WriteLine("rem ----------------------------------------------------------------------------")
        sw.WriteLine("rem MEister LE の添付ファイル等のコピーバックアップ処理")
        sw.WriteLine("rem ----------------------------------------------------------------------------")
        sw.WriteLine("@echo off")
        sw.WriteLine("cls")
        sw.WriteLine("echo 添付ファイル等のバックアップ処理をおこなっています...")
        sw.WriteLine("echo .")
        sw.WriteLine("set sourcedir=""" & sourcePath & """")
        sw.WriteLine("set targetdir=""" & destinationPath & """")
        sw.WriteLine("set logfile=""" & logFilePath & """")
        sw.WriteLine("echo [From] %sourcedir%")
        sw.WriteLine("echo [To  ] %targetdir%")
        ' /MIR mirrors the tree and removes extra files at the target; /COPY:DAT copies data,
        ' attributes and timestamps; /R:0 /W:0 skip retries and waits on locked files; /NS /NC
        ' /NFL /NDL keep sizes, classes and file and folder names out of the log; /TEE echoes to
        ' the console as well.
        sw.WriteLine("robocopy /MIR /COPY:DAT /TS /R:0 /W:0 %sourcedir% %targetdir% /log:%logfile% /NS /NC /NFL /NDL /TEE")
        sw.WriteLine("echo .")
        sw.WriteLine("echo Done: %sourcedir%")
        sw.WriteLine("echo .")
        sw.WriteLine("echo ミラーリング処理を終了します。")
        ' The script always exits with 0, so its exit code does not reflect robocopy's result.
        sw.WriteLine("exit 0")

        sw.Flush()
        sw.Close()

        '処理は待つ
        With New Process
            ' The call blocks until the script ends; the completion message is then shown without
            ' any check of the copy result.
            .StartInfo.FileName = batFilePath
            .Start()
            .WaitForExit()
        End With

        Windows.Forms.Cursor.Current = Cursors.Default

        If DoBackground = False Then MessageBox.Show("添付ファイル等をバックアップしました。" & vbCrLf & vbCrLf & destinationPath, "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub
#End Region


    ''' <summary>
    ''' データベースファイルの復元処理
    ''' </summary>
    ''' <param name="item"></param>
    ''' <returns>成功した場合は True</returns>
    ''' <remarks></remarks>
    Public Function Restore_DB_FromUSB(ByVal item As SelectDriveDialog.DriveInfoItem) As Boolean
        '復元元のファイル名
        Dim fileName As String
        ' The backup file always comes from the local SharedFolder\DBBackup, whichever drive item
        ' is passed in.
        Dim destinationPath As String = IO.Path.Combine(Definitions.PATHInfo.SharedFolder, "DBBackup")
        '復元バックアップファイル決定
        Dim di As New System.IO.DirectoryInfo(destinationPath)
        ' A missing DBBackup folder becomes an empty array, so it falls into the no-files branch
        ' instead of throwing.
        Dim bFiles As System.IO.FileInfo() = If(di.Exists, di.GetFiles, New System.IO.FileInfo() {})
        fileName = String.Empty
        ' With no files, or no DBBackup folder, it stops. With exactly one file that file is used
        ' without asking, whatever its extension. With more files the user must choose.
        If bFiles.Length = 0 Then
            MessageBox.Show("復元に利用できるバックアップファイルがありません。" + vbCrLf + vbCrLf + destinationPath, "復元", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ContinueOperation = False
            Return False
        ElseIf bFiles.Length = 1 Then
            fileName = bFiles(0).FullName
        Else
            Using fileDiag As New OpenFileDialog()

                fileDiag.InitialDirectory = destinationPath
                fileDiag.Multiselect = False

                fileDiag.Filter = "バックアップファイル|*.BAK|全てのファイル|*.*"

                fileDiag.Title = "復元に使用するデータベース バックアップファイルを選択してください"

                If fileDiag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    fileName = fileDiag.FileName
                Else
                    ContinueOperation = False
                    Return False
                End If
            End Using
        End If

        Dim tFileInfo As New System.IO.FileInfo(fileName)
        ' The file's creation time is formatted, checked with IsDate, and re-formatted in Japanese
        ' style without seconds or zero padding, so the message shows minutes only.
        Dim dateStr As String = tFileInfo.CreationTime.ToString("yyyy/MM/dd HH:mm:ss")
        Dim msg As String

        If IsDate(dateStr) = True Then
            msg = CType(dateStr, Date).ToString("yyyy年M月d日 H時m分") & " のバックアップデータからデータベースを復元します。" & vbCrLf & _
                  "よろしいですか？"

        Else
            msg = "バックアップデータからデータベースを復元します。" & vbCrLf & "よろしいですか？"
        End If

        '確認
        If MessageBox.Show(msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
            ContinueOperation = False
            Return False
        Else
            ContinueOperation = True
        End If
        Dim errMessage As String
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' A master connection is required because the target database is dropped and restored; if
        ' it fails, nothing has been changed yet.
        Dim i As Integer = DB_Connect(DB.master, False)
        If i <> 0 Then
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("データベースに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ContinueOperation = False
            Return False
        End If

        ' The server's data directory is read before the drop and passed to RestoreDatabase as the
        ' place for the restored files.
        Dim databaseDir As String = GetDatabaseDir()

        'データベースの削除
        i = DropDatabase(DB.MEDB, errMessage)
        ' DropDatabase results of 0 and 1 both let the restore go on; any other value stops it
        ' before RestoreDatabase runs.
        If (i <> 0 AndAlso i <> 1) Then
            DB_Close(DB.master)
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("旧データベース(medb)の削除に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ContinueOperation = False
            Return False
        End If
        'ファイルを指定してデータベースの復元
        i = RestoreDatabase(DB.MEDB, fileName, errMessage, databaseDir)

        ' By this point the old database has already been dropped, so a failure here leaves no
        ' database in its place.
        If i <> 0 Then
            DB_Close(DB.master)
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("データベース(medb)を復元できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ContinueOperation = False
            Return False
        End If

        ' The master connection is closed on every return path that follows a successful connect.
        DB_Close(DB.master)

        Return True
    End Function


#Region "データベースの復元"
    ''' <summary>
    ''' データベースの復元
    ''' </summary>
    ''' <param name="DoBackground"></param>
    ''' <remarks></remarks>
    Public Function Restore_DB(ByVal DoBackground As Boolean) As Boolean

        '複数起動がされていない事を前提とする

        If EnterPassword("データ操作用パスワードを入力してください。", Nothing, False, False) = False Then
            Return False
        End If

        '復元元のファイル名
        Dim fileName As String
        ' FilterIndex is 1-based: index 1 shows *.bak from DBBackup when the database is
        ' installed, and index 2 shows *.db_ with medb.db_ preset when it is not.
        Using fileDiag As New OpenFileDialog()
            With fileDiag
                fileDiag.Filter = "バックアップファイル(*.bak)|*.bak|初期データベースファイル(*.db_)|*.db_|全てのファイル(*.*)|*.*"
                If DBInstalled_medb = True Then
                    .InitialDirectory = System.IO.Path.Combine(Definitions.PATHInfo.SharedFolder, "DBBackup")
                    .FilterIndex = 1 '今はライセンス利用者のみなので
                Else
                    .FileName = "medb.db_"
                    .FilterIndex = 2
                End If
                .Multiselect = False

                .Title = "復元するデータベースのバックアップファイルを選択してください。"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    fileName = .FileName
                Else
                    Return False
                End If
            End With
        End Using

        Dim filename_wk As String = System.IO.Path.GetFileName(fileName)
        ' Only the first four characters of the file name are compared, ignoring case:
        ' medb_backup.bak passes and backup_medb.bak is rejected, and names shorter than four
        ' characters always fail.
        If LCase(Mid(filename_wk, 1, 4)) <> "medb" Then
            MessageBox.Show("選択されたファイルは正しくありません。" & vbCrLf & vbCrLf & fileName, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' The extension test is case-sensitive, so MEDB.DB_ takes the backup branch with the date
        ' confirmation. ContinueOperation is changed only in that branch.
        If System.IO.Path.GetExtension(fileName) = ".db_" Then
            '確認
            If MessageBox.Show("MEister LE のデータベースを作成します。" & vbCrLf & _
               "よろしいですか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
                Return False
            End If
        Else
            ' As in Restore_DB_FromUSB, the confirmation shows the file's creation time in minutes
            ' when it parses as a date.
            Dim tFileInfo As New System.IO.FileInfo(fileName)
            Dim dateStr As String = tFileInfo.CreationTime.ToString("yyyy/MM/dd HH:mm:ss")
            Dim msg As String

            If IsDate(dateStr) = True Then
                msg = CType(dateStr, Date).ToString("yyyy年M月d日 H時m分") & " のバックアップデータからデータベースを復元します。" & vbCrLf & _
                      "よろしいですか？"
            Else
                msg = "バックアップデータからデータベースを復元します。" & vbCrLf & "よろしいですか？"
            End If

            '確認
            If MessageBox.Show(msg, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.OK Then
                ContinueOperation = False
                Return False
            Else
                ContinueOperation = True
            End If
        End If
        Dim errMessage As String
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The connect, drop, restore and close sequence matches Restore_DB_FromUSB, but without
        ' updating ContinueOperation on failure.
        Dim i As Integer = DB_Connect(DB.master, False)
        If i <> 0 Then
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("データベースに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim databaseDir As String = GetDatabaseDir()

        'データベースの削除
        i = DropDatabase(DB.MEDB, errMessage)
        If (i <> 0 AndAlso i <> 1) Then
            DB_Close(DB.master)
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("旧データベース(medb)の削除に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        'ファイルを指定してデータベースの復元
        i = RestoreDatabase(DB.MEDB, fileName, errMessage, databaseDir)

        If i <> 0 Then
            DB_Close(DB.master)
            Windows.Forms.Cursor.Current = Cursors.Default
            MessageBox.Show("データベース(medb)を復元できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        DB_Close(DB.master)

        Windows.Forms.Cursor.Current = Cursors.Default

        ' Success is shown only in the foreground; in the background the caller reads the returned
        ' value.
        If DoBackground = False Then MessageBox.Show("データベースを復元しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Reverses BackupToUsbMemory: mirrors the drive's copy of the shared folder back onto the
    ''' local shared folder.
    ''' </summary>
    Private Function RestoreFromUsbMemory(ByVal item As SelectDriveDialog.DriveInfoItem) As Boolean

        Dim bat As New System.Text.StringBuilder

        Dim di As New System.IO.DirectoryInfo(Definitions.PATHInfo.SharedFolder)
        Dim fromDir As String = IO.Path.Combine(item.DriveInfo.Name, "MEisterLE_Backup", di.Name)
        Dim toDir As String = di.FullName


        ' The trailing separator is removed so it does not escape the closing quote in the
        ' robocopy command.
        If toDir.EndsWith(System.IO.Path.DirectorySeparatorChar) = True Then
            toDir = toDir.Substring(0, toDir.Length - 1)
        End If

        ' /mir deletes local files that are not on the drive, so the shared folder, including
        ' DBBackup, ends up identical to the drive copy.
        bat.AppendLine(String.Format("robocopy ""{0}"" ""{1}"" /mir", fromDir, toDir))

        Dim batPath As String = IO.Path.Combine(IO.Path.GetTempPath, "MEisterLE_Restore.bat")

        Dim sw As New IO.StreamWriter(batPath)
        sw.WriteLine(bat.ToString)
        sw.Flush()
        sw.Close()
        Try
            With New Process
                .StartInfo.FileName = batPath
                .Start()
                .WaitForExit()
                ' Exit codes of 8 or more count as failure, and the script then stays in the temp
                ' folder.
                If .ExitCode >= 8 Then Throw New IO.IOException("robocopy: " & .ExitCode)
            End With
            IO.File.Delete(batPath)
        Catch ex As Exception
            MessageBox.Show("指定されたドライブから復元できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function


#Region "添付ファイル等の復元処理"
    ''' <summary>
    ''' 添付ファイル等の復元処理
    ''' </summary>
    ''' <param name="DoBackground"></param>
    ''' <remarks></remarks>
    Public Function Restore_Files(ByVal DoBackground As Boolean) As Boolean

        ' The shared folder is the restore target and passes the same missing-or-System-folder
        ' check as Backup_Files.
        Dim destinationPath As String = Definitions.PATHInfo.SharedFolder

        If IO.Directory.Exists(destinationPath) = False OrElse destinationPath = Environment.GetFolderPath(Environment.SpecialFolder.System) Then
            MessageBox.Show("MEister LE 用フォルダが見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        '念のため最後が\で終わるようなら取り除く
        If destinationPath(destinationPath.Length - 1) = IO.Path.DirectorySeparatorChar Then destinationPath = Left(destinationPath, destinationPath.Length - 1)

        Dim sourcePath As String

        Using fileDialog As New FolderBrowserDialog()

            ' The loop repeats only when the user chooses Yes after a name mismatch; every other
            ' outcome leaves it through Exit Do or a return.
            Do
                Dim diOriginal As New System.IO.DirectoryInfo(Definitions.PATHInfo.SharedFolder)
                fileDialog.Description = String.Format("復元ソースの 「{0}」 フォルダーを指定してください。", diOriginal.Name)

                If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim diSource As New System.IO.DirectoryInfo(fileDialog.SelectedPath)
                    Dim diDest As New System.IO.DirectoryInfo(Definitions.PATHInfo.SharedFolder)
                    ' The chosen folder must have the same name as the shared folder, compared
                    ' without case, which guards against restoring from an unrelated folder.
                    If diDest.Name.ToLower <> diSource.Name.ToLower Then
                        If MessageBox.Show("復元ソースのフォルダーの名前が異なります。" & vbCrLf & vbCrLf & "復元先: 「" & diDest.Name & "」" & vbCrLf & "復元ソース: 「" & diSource.Name & "」" & vbCrLf & vbCrLf & "フォルダーを指定し直しますか？", "エラー", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                            Continue Do
                        Else
                            Return False
                        End If
                    End If
                    sourcePath = fileDialog.SelectedPath
                Else
                    Return False
                End If

                Exit Do
            Loop

        End Using

        '念のため最後が\で終わるようなら取り除く
        If sourcePath(sourcePath.Length - 1) = IO.Path.DirectorySeparatorChar Then sourcePath = Left(sourcePath, sourcePath.Length - 1)

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' This script is written next to the executable rather than in the shared folder or the
        ' temp folder.
        Dim batFilePath As String = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\" & "recover_files.bat"
        If IO.File.Exists(batFilePath) = True Then IO.File.Delete(batFilePath)

        ' The log is written inside the restore source folder and removed first because the script
        ' appends to it with >>.
        Dim logFilePath As String = IO.Path.Combine(sourcePath, "RecoverLog_Files.log")
        If IO.File.Exists(logFilePath) = True Then IO.File.Delete(logFilePath)

        Dim sw As New IO.StreamWriter(batFilePath, False, System.Text.Encoding.GetEncoding("SHIFT-JIS"))
        sw.WriteLine("rem ----------------------------------------------------------------------------")
        sw.WriteLine("rem MEister LE の添付ファイル等の復元処理")
        sw.WriteLine("rem ----------------------------------------------------------------------------")
        sw.WriteLine("@echo off")
        sw.WriteLine("cls")
        sw.WriteLine("echo 添付ファイル等の復元処理をおこなっています...")
        sw.WriteLine("echo .")
        sw.WriteLine("set sourcedir=""" & sourcePath & """")
        ' The target ends in a backslash, marking it as a folder for xcopy.
        sw.WriteLine("set targetdir=""" & destinationPath & "\""")
        sw.WriteLine("set logfile=""" & logFilePath & """")
        ' /e copies subfolders including empty ones, /c continues after errors, /h includes hidden
        ' and system files, /k keeps attributes, /r and /y overwrite read-only files without
        ' asking, and /z uses restartable mode. Unlike the robocopy mirrors, files that exist only
        ' at the target are kept.
        sw.WriteLine("xcopy %sourcedir% %targetdir% /c /e /f /h /i /k /y /r /z >> %logfile%")
        sw.WriteLine("echo .")
        sw.WriteLine("echo 復元処理を終了します。")

        sw.Flush()
        sw.Close()

        '処理は待つ
        With New Process
            ' The call waits for xcopy to finish, but its result is not checked and the function
            ' returns True once the script ends.
            .StartInfo.FileName = batFilePath
            .Start()
            .WaitForExit()
        End With

        Windows.Forms.Cursor.Current = Cursors.Default

        If DoBackground = False Then MessageBox.Show("添付ファイル等を復元しました。" & vbCrLf & vbCrLf & destinationPath, "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        Return True

    End Function
#End Region

End Module
