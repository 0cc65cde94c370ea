' Connects to SQL Server and runs backup, drop, restore, session listing, session killing and a
' delete-password check for the database named in Definitions.DBInfo. All of this runs through two
' connections: Definitions.GdbCONN points at that database, and the module's _DBCONN_MASTER points
' at master. DB_Connect creates and opens these connections, and DB_Close closes them. Methods
' that find GdbCONN missing open it themselves and close it when they finish. GetProcesses_medb
' and KillProcess open master and close it in their Finally blocks. RestoreDatabase reopens master
' when it is closed, while DropDatabase uses master exactly as it stands.
Imports System.Data.SqlClient
Imports MedicalSupport.Common.Base
Imports GlobalDefinitions
''' <summary>
''' State is shared across calls: DBInstalled_medb holds the last DBExistCheck result,
''' _IsStandAloneMode tells BackUpDatabase's Finally whether it opened GdbCONN itself, and
''' _DBCONN_MASTER is replaced on each master connect; DB values other than MEDB (0) and master (-1)
''' make DB_Connect return -9.
''' </summary>
Friend Module ADO
#Region "メンバー"
    ''' <summary>medb存在フラグ</summary>
    Public DBInstalled_medb As Boolean = False
    ''' <summary>MEDB接続方法</summary>
    Private _IsStandAloneMode As Boolean
    ''' <summary>master接続</summary>
    Private _DBCONN_MASTER As SqlConnection
#End Region

#Region "列挙体"
    ''' <summary>データベース名</summary>
    Enum DB
        ''' <summary>MEDB</summary>
        MEDB = 0
        ''' <summary>master</summary>
        master = -1
    End Enum
#End Region

#Region "ADO関連"
#Region "データベース存在チェック"
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     データベースの存在チェックを行います。</summary>
    ''' ------------------------------------------------------------------------------------
    Public Sub DBExistCheck()
        ' The wait cursor is reset to Default on both exit paths below, so the early return must
        ' keep its own reset.
        Cursor.Current = Cursors.WaitCursor

        ' With no server configured the database is reported as not installed without trying a
        ' connection.
        If String.IsNullOrEmpty(Definitions.DBInfo.Server) Then
            DBInstalled_medb = False
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        ' Test mode opens a throwaway connection and shows no message box, but it returns 0
        ' straight away if GdbCONN is already open, so an open shared connection also counts as
        ' installed.
        Dim ret As Integer = DB_Connect(DB.MEDB, True)
        If ret = 0 Then
            DBInstalled_medb = True
        Else
            DBInstalled_medb = False
        End If
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#Region "BACKUP処理"
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     指定されたディレクトリにBAKファイルを作成します。</summary>
    ''' <param name="targetdir">BAKファイルの格納先ディレクトリ</param>
    ''' <returns>
    '''     0：正常終了　0以外：異常終了</returns>
    ''' ------------------------------------------------------------------------------------
    Public Function BackUpDatabase(targetdir As String, ByRef BAKFile_medb As String) As Integer
        Try
            Cursor.Current = Cursors.WaitCursor

            '----------------------------------------------------
            'バックアップファイル名（フルパス）の作成
            '----------------------------------------------------
            'ディレクトリ名の生成
            Dim Dir As String = targetdir
            ' A trailing separator is added once, e.g. "C:\Temp" and DataBase "X" give
            ' "C:\Temp\X_Backup.BAK"; an empty targetdir makes Chars(-1) throw, which lands in the
            ' general Catch and returns -2.
            If Dir.Chars(Dir.Length - 1) <> System.IO.Path.DirectorySeparatorChar Then
                Dir = Dir & "\"
            End If

            'バックアップファイル名の生成（基本名 + 拡張子）
            Dim STR_Backup As String = "_Backup.BAK"
            ' The full path goes back through the ByRef parameter before anything runs, so the
            ' caller sees it even when the backup fails.
            BAKFile_medb = Dir & Definitions.DBInfo.DataBase & STR_Backup

            ' WITH INIT makes SQL Server overwrite any backup sets already in the file instead of
            ' appending to them.
            Dim commandText As String = "BACKUP DATABASE @DataBase TO DISK = @BAKFile WITH INIT"

            ' When no shared connection exists, one is created here and the flag makes Finally
            ' close it again; an existing connection is reused and left open for its owner.
            If IsNothing(Definitions.GdbCONN) Then
                _IsStandAloneMode = True
                DB_Connect(DB.MEDB)
            Else
                _IsStandAloneMode = False
            End If

            ' Covers a shared connection that exists but was closed by an earlier DB_Close.
            If Definitions.GdbCONN.State <> ConnectionState.Open Then
                Definitions.GdbCONN.Open()
            End If

            Using sqlCmd As New SqlCommand(commandText, Definitions.GdbCONN) With {
                .CommandType = CommandType.Text
            }
                ' The database name and file path go in as parameters, so neither is spliced into
                ' the SQL text.
                sqlCmd.Parameters.AddWithValue("@DataBase", Definitions.DBInfo.DataBase)
                sqlCmd.Parameters.AddWithValue("@BAKFile", BAKFile_medb)
                sqlCmd.ExecuteNonQuery()
            End Using

            Return 0
        Catch ex As SqlException
            ' A SQL failure is logged and shown to the user, then returns -1; any other exception
            ' returns -2.
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            MessageBox.Show(ex.Message)
            Return -1
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            MessageBox.Show(ex.Message)
            Return -2
        Finally
            ' Only a connection this call opened is closed, so a caller's open GdbCONN survives
            ' the backup.
            If _IsStandAloneMode Then
                DB_Close(DB.MEDB)
            End If
        End Try
    End Function
#End Region


#Region "DROP処理"
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     DROP処理を行います。</summary>
    ''' <returns>
    '''     0：正常終了　0以外：異常終了</returns>
    ''' ------------------------------------------------------------------------------------
    Public Function DropDatabase(database As DB, ByRef msg As String) As Integer
        Try
            ' The target database's own connection is closed and its pool cleared first, because
            ' SQL Server refuses to drop a database that is in use, and a pooled connection keeps
            ' its session.
            If Not IsNothing(Definitions.GdbCONN) Then
                ' DB_Close only closes the connection; ClearPool then empties its pool, and it
                ' runs even when the connection was already closed.
                If Definitions.GdbCONN.State = ConnectionState.Open Then
                    DB_Close(DB.MEDB)
                End If
                SqlConnection.ClearPool(Definitions.GdbCONN)
            End If

            Dim commandText As String

            ' Only MEDB can be dropped; any other value returns -9 before any SQL runs.
            Select Case database
                Case DB.MEDB
                    ' The name is bracket-quoted with each "]" doubled, so "a]b" becomes "[a]]b]"
                    ' and stays one identifier.
                    commandText = "DROP DATABASE [" & Definitions.DBInfo.DataBase.Replace("]", "]]") & "]"
                Case Else
                    Return -9
            End Select

            ' Nothing here opens _DBCONN_MASTER, so it must already be open; running from master
            ' also keeps this session out of the database being dropped.
            Using sqlCmd As New SqlCommand(commandText, _DBCONN_MASTER) With {
                .CommandType = CommandType.Text
            }
                ' Allows up to 180 seconds for the drop.
                sqlCmd.CommandTimeout = 180
                sqlCmd.ExecuteNonQuery()
            End Using

            Return 0
        Catch ex As SqlException
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            ' When Err.Number is 5 the method returns 1 and leaves msg untouched; every other SQL
            ' failure fills msg and returns -1.
            If Err.Number = 5 Then
                Return 1
            Else
                msg = "[SqlException]" & vbCrLf & ex.StackTrace & ex.Message
                Return -1
            End If
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            ' Errors that are not from SQL fill msg with the stack trace and message and return
            ' -2.
            msg = "[Exception]" & vbCrLf & ex.StackTrace & vbCrLf & ex.Message
            Return -2
        Finally
        End Try
    End Function
#End Region

#Region "RESTORE処理"
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     RESTORE処理を行います。</summary>
    ''' <param name="database">対象データベース</param>
    ''' <param name="BAKFile">RESTOREするBACKUPファイル名（ファイルパス含む）</param>
    ''' <param name="msg">エラーメッセージ（返却用）</param>
    ''' <param name="dbPath">データベースファイルの格納先フォルダ</param>
    ''' <returns>
    '''     0：正常終了　0以外：異常終了</returns>
    ''' ------------------------------------------------------------------------------------
    Public Function RestoreDatabase(database As DB, BAKFile As String, ByRef msg As String, dbPath As String) As Integer
        Dim commandText As String = ""              'コマンド文字列
        Dim serverPath As String

        Try
            'サーバーパス（サーバーでファイルを作成するフォルダ）の指定
            If String.IsNullOrEmpty(dbPath) Then
                ' An empty or missing dbPath falls back to the folder that Backup.GetDatabaseDir
                ' returns.
                serverPath = Backup.GetDatabaseDir()  'サーバーのファイルパスの取得
            Else
                serverPath = dbPath
            End If

            '末尾に「\」（環境依存）がなければ付与
            If serverPath.Chars(serverPath.Length - 1) <> System.IO.Path.DirectorySeparatorChar Then
                ' Adds one trailing separator so that appending a file name forms a valid path.
                serverPath = serverPath & "\"
            End If

            Dim move_mdf_file As String         'データファイル（フルパス）
            Dim move_ldf_file As String         'ログファイル（フルパス）

            ' Only MEDB is supported; any other value returns -9 before files are touched or SQL
            ' runs.
            Select Case database
                Case DB.MEDB

                    'データファイル（フルパス）の指定
                    move_mdf_file = serverPath & Definitions.DBInfo.DataBase & "_dat.mdf"
                    'ログファイル（フルパス）の指定
                    move_ldf_file = serverPath & Definitions.DBInfo.DataBase & "_log.ldf"

                    '既存データベースが存在した場合は削除
                    If System.IO.File.Exists(move_mdf_file) Then
                        ' Existing data and log files at the target paths are deleted before the
                        ' restore writes new ones there, e.g. "E:\Data\" and DataBase "X" give
                        ' "E:\Data\X_dat.mdf" and "E:\Data\X_log.ldf".
                        System.IO.File.Delete(move_mdf_file)
                    End If
                    If System.IO.File.Exists(move_ldf_file) Then
                        System.IO.File.Delete(move_ldf_file)
                    End If

                    'RESTORE文の作成
                    commandText = " RESTORE FILELISTONLY" & vbCrLf
                    ' FILELISTONLY only lists the files inside the backup, and the RESTORE that
                    ' follows in the same batch does the actual work.
                    commandText &= " FROM DISK = @BAKFile" & vbCrLf
                    commandText &= " RESTORE DATABASE @DataBase" & vbCrLf
                    commandText &= " FROM DISK = @BAKFile" & vbCrLf
                    ' MOVE maps each logical file name inside the backup to the new physical
                    ' paths, so the backup's logical names must match these literals or the
                    ' restore fails.
                    commandText &= " WITH MOVE 'medbLE_dat' TO @MdfFile, " & vbCrLf
                    commandText &= " MOVE 'medbLE_log' TO @LdfFile" & vbCrLf

                Case Else
                    Return -9
            End Select

            'master接続切断時はmaster確認
            If IsNothing(_DBCONN_MASTER) OrElse _DBCONN_MASTER.State <> ConnectionState.Open Then
                ' Connects when no master connection is open, including one that GetProcesses_medb
                ' or KillProcess closed when they finished.
                DB_Connect(DB.master)
            End If

            ' The restore runs on master so that no session of its own holds the target database.
            Using sqlCmd As New SqlCommand(commandText, _DBCONN_MASTER) With {
                .CommandType = CommandType.Text
            }
                ' Allows up to 300 seconds, because a restore can take much longer than a normal
                ' query.
                sqlCmd.CommandTimeout = 300
                sqlCmd.Parameters.AddWithValue("@BAKFile", BAKFile)
                sqlCmd.Parameters.AddWithValue("@DataBase", Definitions.DBInfo.DataBase)
                sqlCmd.Parameters.AddWithValue("@MdfFile", move_mdf_file)
                sqlCmd.Parameters.AddWithValue("@LdfFile", move_ldf_file)
                ' The same parameter values fill both statements of the batch.
                sqlCmd.ExecuteNonQuery()
            End Using

            Return 0
        Catch ex As SqlException
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            ' Two server error numbers get labelled messages and the rest a generic one; every SQL
            ' failure returns -1 and other exceptions return -2.
            Select Case ex.Number
                Case 18456
                    msg = "[SqlException (Could not Login)]" & vbCrLf & ex.StackTrace & vbCrLf & ex.Message
                Case 17
                    msg = "[SqlException (Not Exist or Access Denied)]" & vbCrLf & ex.StackTrace & vbCrLf & ex.Message
                Case Else
                    msg = "[SqlException]" & vbCrLf & ex.StackTrace & vbCrLf & ex.Message
            End Select

            Return -1
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            msg = "[Exception]" & vbCrLf & ex.StackTrace
            Return -2
        Finally
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns True only when a DeletePassword row exists and its decrypted value equals Password
    ''' exactly; a missing row, a mismatch or any exception all give False, so callers cannot tell
    ''' an error from a wrong password.
    ''' </summary>
    Public Function IsMatch_EnteredPassword(Password As String, Optional tx As SqlTransaction = Nothing) As Boolean
        Dim sqlCmd As SqlCommand
        Dim Da As SqlDataAdapter
        Dim Dt As DataTable

        Try
            Dim standalone As Boolean

            ' An existing GdbCONN is reopened if needed and left open; only a connection created
            ' here counts as standalone and is closed afterwards.
            If IsNothing(Definitions.GdbCONN) Then
                standalone = True
                DB_Connect(DB.MEDB)
            Else
                standalone = False
                If Definitions.GdbCONN.State <> ConnectionState.Open Then
                    Definitions.GdbCONN.Open()
                End If
            End If

            Dim sql_select As String
            sql_select = "SELECT FieldName, FieldValue FROM MM_GlobalSettings WHERE FieldName = 'DeletePassword'"

            sqlCmd = New SqlCommand
            With sqlCmd
                .CommandType = CommandType.Text
                .CommandText = sql_select
                .Connection = Definitions.GdbCONN
                ' A caller that holds an open transaction on GdbCONN must pass it here, or
                ' SqlClient rejects the command.
                If Not IsNothing(tx) Then
                    .Transaction = tx
                End If
            End With
            Da = New SqlDataAdapter(sqlCmd)
            Dt = New DataTable
            ' Fill completes the read before any connection is closed below.
            Da.Fill(Dt)

            ' The standalone connection is closed and its pool cleared so that it leaves no pooled
            ' session behind.
            If standalone AndAlso Not IsNothing(Definitions.GdbCONN) Then
                DB_Close(DB.MEDB)
                SqlConnection.ClearPool(Definitions.GdbCONN)
            End If

            If Dt.Rows.Count > 0 Then
                ' Only the first matching row is used, and its value is decrypted before the
                ' comparison.
                Dim strPass As String = LegacyDecrypter.Decrypt(CStr(Dt.Rows(0).Item("FieldValue")))
                If Password = strPass Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As SqlException
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            Return False
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            Return False
        Finally
            ' These three objects are disposed on every return path.
            If Not IsNothing(Dt) Then
                Dt.Dispose()
                Dt = Nothing
            End If

            If Not IsNothing(Da) Then
                Da.Dispose()
                Da = Nothing
            End If

            If Not IsNothing(sqlCmd) Then
                sqlCmd.Dispose()
                sqlCmd = Nothing
            End If
        End Try
    End Function

#Region "プロセス強制終了"
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     データベースに接続するプロセスの一覧を取得します。</summary>
    ''' <returns>
    '''     プロセスの一覧情報をデータテーブル（コレクション型）に変換し返します。</returns>
    ''' ------------------------------------------------------------------------------------
    Public Function GetProcesses_medb() As DataTable
        Dim commandText As String                   'コマンド文字列
        Dim sqlDa As SqlDataAdapter                 'アダプタ
        Dim sqlDT As DataTable                      'データテーブル

        ' A failed master connect returns Nothing before the Try, so the Finally below does not
        ' run in that case.
        Dim ret As Integer = DB_Connect(DB.master)
        If ret <> 0 Then Return Nothing

        Dim Databasename As String = Definitions.DBInfo.DataBase
        'プロセス一覧取得SQLの作成
        commandText = "SELECT sysdatabases.name, sysprocesses.* "
        ' Lists server sessions whose current database is the configured one, by joining
        ' sysprocesses to sysdatabases on dbid.
        commandText &= "FROM master..sysprocesses "
        commandText &= "INNER JOIN sysdatabases "
        commandText &= "ON sysprocesses.dbid = sysdatabases.dbid "
        commandText &= "WHERE sysdatabases.name = @Databasename "

        Try
            'コマンド実行
            sqlDa = New SqlDataAdapter(commandText, _DBCONN_MASTER)
            ' The database name goes in as a parameter, not as part of the SQL text.
            sqlDa.SelectCommand.Parameters.AddWithValue("@Databasename", Databasename)
            sqlDT = New DataTable
            sqlDa.Fill(sqlDT)

            'データを画面に反映するためのデータテーブルを作成
            Dim dt As New DataTable
            ' The Japanese column names are the display headers, and rows below are mapped into
            ' them by name.
            dt.Columns.Add("クライアントマシン名")
            dt.Columns.Add("アプリケーション名")
            dt.Columns.Add("ログイン時刻")
            dt.Columns.Add("プロセスID")
            dt.Columns.Add("データベースID")
            dt.Columns.Add("データベース名")
            dt.Columns.Add("MACアドレス")
            dt.Columns.Add("前回実行時刻")
            dt.Columns.Add("ステータス")

            ' No sessions gives an empty table with headers, which callers can tell apart from
            ' Nothing, the failure result.
            If sqlDT.Rows.Count = 0 Then
                '0件であればそのまま返す
                dt.Rows.Clear()
                Return dt
            End If

            'データテーブルをデータグリッドビュー表示用テーブルへマッピング
            Dim row As DataRow
            ' Each server row becomes one display row, with values copied by column name.
            For i As Integer = 0 To sqlDT.Rows.Count - 1
                row = dt.NewRow

                row.Item("プロセスID") = sqlDT.Rows(i).Item("spid")         'プロセスID
                row.Item("データベースID") = sqlDT.Rows(i).Item("dbid")     'データベースID
                row.Item("データベース名") = sqlDT.Rows(i).Item("name")     'データベース名
                ' Host, program and status come back padded with spaces, so they are trimmed for
                ' display.
                row.Item("クライアントマシン名") = Trim(CStr(sqlDT.Rows(i).Item("hostname")))     'クライアントマシン名
                row.Item("アプリケーション名") = Trim(CStr(sqlDT.Rows(i).Item("program_name")))     'アプリケーション名
                row.Item("MACアドレス") = sqlDT.Rows(i).Item("net_address")     'MACアドレス
                row.Item("ログイン時刻") = sqlDT.Rows(i).Item("login_time")     'ログイン時刻
                row.Item("前回実行時刻") = sqlDT.Rows(i).Item("last_batch")     '前回実行時刻
                row.Item("ステータス") = Trim(CStr(sqlDT.Rows(i).Item("status")))     'ステータス
                dt.Rows.Add(row)
            Next i

            ' Any SQL or other failure logs and returns Nothing.
            Return dt
        Catch ex As SqlException
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            Return Nothing
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            Return Nothing
        Finally
            ' Finally disposes the raw query table and closes master, so each call opens master
            ' anew.
            If IsNothing(sqlDT) = False Then
                sqlDT.Dispose()
                sqlDT = Nothing
            End If
            If IsNothing(sqlDa) = False Then
                sqlDa.Dispose()
                sqlDa = Nothing
            End If
            If _DBCONN_MASTER.State = ConnectionState.Open Then DB_Close(DB.master)
        End Try
    End Function
    ''' ------------------------------------------------------------------------------------
    ''' <summary>
    '''     データベースに接続するプロセスを強制終了します。</summary>
    ''' <param name="ProcessID">プロセスID。</param>
    ''' <returns>
    '''     成功したかのフラグ。正常に終了した場合0を返す。</returns>
    ''' ------------------------------------------------------------------------------------
    Public Function KillProcess(ProcessID As Integer) As Integer
        ' Returns 0 on success, -1 when master cannot be opened, -2 on a SQL error and -3 on any
        ' other error.
        Dim commandText As String                   'コマンド文字列
        Dim cmd As SqlCommand

        Try
            Dim ret As Integer
            ' DB_Connect closes any previous master connection and opens a fresh one.
            ret = DB_Connect(DB.master)
            If ret <> 0 Then Return -1

            'プロセス終了SQLの作成
            commandText = "KILL " & ProcessID.ToString()

            'コマンド実行
            cmd = New SqlCommand
            ' ProcessID is an Integer, so the KILL text holds only its digits and an optional
            ' sign.
            With cmd
                .CommandType = CommandType.Text
                .CommandText = commandText
                .Connection = _DBCONN_MASTER
                .ExecuteNonQuery()
            End With
            Return 0
        Catch ex As SqlException
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name & " (SQLError)", Err.Number, Err.Description, ex.StackTrace, True)

            Return -2
        Catch ex As Exception
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

            Return -3
        Finally
            If IsNothing(cmd) = False Then
                cmd.Dispose()
                cmd = Nothing
            End If
            ' Master is closed again after every call, success or not.
            If _DBCONN_MASTER.State = ConnectionState.Open Then DB_Close(DB.master)
        End Try
    End Function
#End Region

#Region "DB接続/DB切断/削除"
    ''' <summary>
    ''' データベースに接続します。
    ''' </summary>
    ''' <returns>成功したか否かのフラグ。</returns>
    Public Function DB_Connect(ByVal database As DB, Optional ByVal test As Boolean = False) As Integer
        ' Returns 0 on success, -1 when opening fails and -9 for an unknown DB value; in test mode
        ' it only checks that a connection can be opened and leaves the shared connections as they
        ' are.
        Dim ConnectionString As String
        Select Case database
            Case DB.master
                If Definitions.DBInfo.AuthorizationMode = Definitions.AuthoMode.SQLAuthorize Then
                    ' With SQL authentication the master string sets Pooling=false, so closing the
                    ' connection ends its session on the server.
                    ConnectionString = "server=" & Definitions.DBInfo.Server & _
                        ";Initial Catalog=master;User Id=" & Definitions.DBInfo.UID & _
                        ";Password=" & Definitions.DBInfo.PWD & ";Pooling=false;"
                Else
                    ConnectionString = "SERVER=" & Definitions.DBInfo.Server & _
                        ";DATABASE=master" & _
                        ";UID=" & System.Environment.UserName & _
                        ";APP=MicrosoftR WindowsR Operating System" & _
                        ";Trusted_Connection=Yes;"
                End If

                ' The test connection is disposed by Using and fails quietly with -1, with no log
                ' entry or message box.
                If test = True Then
                    Using testConnection As New SqlConnection(ConnectionString)
                        Try
                            testConnection.Open()
                            testConnection.Close()
                            Return 0
                        Catch ex As Exception
                            Return -1
                        End Try
                    End Using
                End If

                ' A previous master connection is closed before it is replaced, so it holds no session.
                If Not IsNothing(_DBCONN_MASTER) Then _DBCONN_MASTER.Close()
                ' Each call replaces the previous master connection with a new one.
                _DBCONN_MASTER = New SqlConnection(ConnectionString)
                Try
                    _DBCONN_MASTER.Open()
                    Return 0
                Catch ex As Exception
                    [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

                    ' A failed connect is logged and shown to the user before returning -1.
                    MessageBox.Show("データベースに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End Try

            Case DB.MEDB
                ' An already open GdbCONN is reused and 0 is returned, in test mode too, so the
                ' connection string below is only built when no open connection exists.
                If Not (IsNothing(Definitions.GdbCONN)) Then
                    If Definitions.GdbCONN.State = ConnectionState.Open Then
                        Return 0
                    End If
                End If

                ' With SQL authentication the string includes the configured user and password;
                ' otherwise it uses a trusted connection with the current Windows user name.
                If Definitions.DBInfo.AuthorizationMode = Definitions.AuthoMode.SQLAuthorize Then
                    ConnectionString = "Data Source=" & Definitions.DBInfo.Server _
                            & ";Initial Catalog=" & Definitions.DBInfo.DataBase _
                            & ";Persist Security Info=True;User ID=" & Definitions.DBInfo.UID _
                            & ";Password=" & Definitions.DBInfo.PWD
                Else
                    ConnectionString = "SERVER=" & Definitions.DBInfo.Server & _
                        ";DATABASE=" & Definitions.DBInfo.DataBase & _
                        ";UID=" & System.Environment.UserName & _
                        ";APP=MicrosoftR WindowsR Operating System" & _
                        ";Trusted_Connection=Yes;"
                End If

                If test = True Then
                    Using testConnection As New SqlConnection(ConnectionString)
                        Try
                            testConnection.Open()
                            testConnection.Close()
                            ' Clears the pool after the test so that no pooled session to the
                            ' database outlives the check.
                            SqlConnection.ClearPool(testConnection)
                            Return 0
                        Catch ex As Exception
                            Return -1
                        End Try
                    End Using
                End If
                ' Replaces any closed GdbCONN with a new connection built from the current DBInfo.
                Definitions.GdbCONN = New SqlConnection(ConnectionString)
                Try
                    Definitions.GdbCONN.Open()
                    Return 0
                Catch ex As Exception
                    [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

                    MessageBox.Show("データベースに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return -1
                End Try

            Case Else
                ' Any other DB value returns -9 without connecting.
                Return -9
        End Select
    End Function
    ''' <summary>
    ''' データベースの接続を閉じます。
    ''' </summary>
    Public Sub DB_Close(ByVal database As DB)
        ' Each exception, including one from a connection that was never created, is logged and
        ' not rethrown, so callers always continue.
        Try
            Select Case database
                Case DB.master
                    ' Close leaves the object in place, so later calls can test its State or
                    ' reopen it.
                    _DBCONN_MASTER.Close()
                Case DB.MEDB
                    Definitions.GdbCONN.Close()
            End Select
        Catch ex As Exception
            ' Errors are only logged; DB_Close gives no result, so callers cannot tell that the
            ' close failed.
            [Error].AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace, True)

        End Try
    End Sub
#End Region

#End Region

End Module
