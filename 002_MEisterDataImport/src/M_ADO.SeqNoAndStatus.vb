' Runs stored procedures and SQL on the shared connection GdbCONN, and on GdbTX when a transaction
' is set, to advance category and model sequence numbers, record equipment status changes, and
' read operation time and current history IDs. Each method opens GdbCONN if it is not already
' open, builds its own command, and signals failure with a negative code; most exceptions are
' logged through Err_AppendLogFile. ADO_UpdateStatus is the central path. It first closes out what
' the old status left open, using ADO_GetOperationTime, ADO_GetCurrentHistoryID and the history
' read/write helpers, and then stores the new status through SP_SetStatus. The several writes of
' one status change commit or roll back together only when a caller has begun GdbTX beforehand,
' because each command joins it only if it is set.
Imports System.Data.SqlClient
Imports MEisterDataImport.M_Common
Imports MEisterDataImport.M_Error
Imports MEisterDataImport.M_Definition
Imports MEisterDataImport.RepairCard
Imports MEisterDataImport.PeriodicalCard
Imports System.Reflection

Partial Module M_ADO


    ''' <summary>
    ''' Calls SP_Update_Category_CurrentSeqNo for CategoryCode. It returns 0 only when the
    ''' procedure's return value is 0 and at least one row was affected. Any other outcome shows an
    ''' error box and returns -1, and an exception is logged and gives -2, so callers can tell a
    ''' rejected update from a failure. For example, return value 0 with 0 rows affected gives -1.
    ''' </summary>
    Public Function ADO_IncrimentCategoryCurrentSeqNo(ByVal CategoryCode As String) As Integer

        Dim command As SqlClient.SqlCommand 'データベースコマンドオブジェクト
        Dim intRet As Integer                       'リターン値（影響のあった行数）
        Dim intReturnVal As Integer                 'リターン値（戻り値）

        ' This parameter is added before the category code so that Parameters(0) reads the
        ' procedure's return value after execution.
        Dim __RetVal As New SqlClient.SqlParameter("@RetVal", SqlDbType.SmallInt)
        __RetVal.Direction = ParameterDirection.ReturnValue

        Dim __CategCode As New SqlClient.SqlParameter("@CategoryCode", SqlDbType.VarChar, 4, 1)
        Try
            If GdbCONN.State <> ConnectionState.Open Then
                GdbCONN.Open()
            End If

            'データベースコマンドオブジェクトを生成
            Dim spName As String = "SP_Update_Category_CurrentSeqNo"

            __CategCode.Value = CategoryCode

            'データベースコマンドオブジェクトを生成
            command = New SqlCommand(spName, GdbCONN)
            command.CommandType = CommandType.StoredProcedure
            command.Parameters.Add(__RetVal)
            command.Parameters.Add(__CategCode)

            ' Joining GdbTX lets a caller roll this increment back together with the other writes
            ' in the same transaction.
            If IsNothing(GdbTX) = False Then
                command.Transaction = GdbTX
            End If

            'クエリーを実行
            intRet = command.ExecuteNonQuery()

            ' ADO.NET fills the ReturnValue parameter only after ExecuteNonQuery has completed, so
            ' it is read here and not earlier.
            intReturnVal = CInt(command.Parameters(0).Value)

            ' Or does not short-circuit, so both conditions are evaluated. A return value of 1
            ' with 1 row still fails, and so does a return value of 0 with 0 rows.
            If intReturnVal <> 0 Or intRet < 1 Then
                MessageBox.Show("データベースの更新処理が失敗しました。", _
                                "処理の終了", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Return -1

            Else

                Return 0

            End If

        Catch exSQL As SqlException



            ' SqlException is caught before the general Exception clause because it derives from
            ' Exception. Both clauses log the error and return -2.
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exSQL.StackTrace)

            Return -2

        Catch exDB As Exception

            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exDB.StackTrace)

            Return -2

        Finally


            ' command is still Nothing when GdbCONN.Open throws before the command is built, and
            ' this check skips Dispose in that case.
            If IsNothing(command) = False Then
                command.Dispose()
                command = Nothing
            End If

        End Try

    End Function

    ''' <summary>
    ''' Calls SP_Update_Model_CurrentSeqNo with a maker, model and sequence number and applies the
    ''' same rule as the category version: 0 on success, and an error box followed by -1 otherwise.
    ''' The method has no Try, so an exception from Open or ExecuteNonQuery reaches the caller
    ''' instead of becoming -2.
    ''' </summary>
    Public Function ADO_IncrimentModelCurrentSeqNo(ByVal pMakerCode As Integer, ByVal pModelCode As Long, ByVal pSeqNo As Integer) As Integer
        Dim prgDataBase As New SqlClient.SqlCommand '	データベースコマンドオブジェクト
        Dim intRet As Integer                       '	リターン値（影響のあった行数）
        Dim intReturnVal As Integer                 '	リターン値（戻り値）

        ' The return-value parameter goes in first, so that .Parameters(0) below reads it.
        Dim __RetVal As New SqlClient.SqlParameter("@RetVal", SqlDbType.SmallInt)
        __RetVal.Direction = ParameterDirection.ReturnValue

        Dim __MakerCode As New SqlClient.SqlParameter("@MakerCode", SqlDbType.SmallInt, 16, 1)
        Dim __ModelCode As New SqlClient.SqlParameter("@ModelCode", SqlDbType.Int, 8, 1)
        Dim __SeqNo As New SqlClient.SqlParameter("@CurrentSeqNo", SqlDbType.SmallInt, 16, 1)
        '	ＳＱＬサーバーへの接続性を確保する
        If GdbCONN.State <> ConnectionState.Open Then
            GdbCONN.Open()      '	ＳＱＬサーバーへの接続を開く
        End If

        '	データベースコマンドオブジェクトを生成
        __MakerCode.Value = pMakerCode
        __ModelCode.Value = pModelCode
        __SeqNo.Value = pSeqNo

        With prgDataBase
            .CommandText = "SP_Update_Model_CurrentSeqNo"
            .CommandType = CommandType.StoredProcedure
            .Parameters.Add(__RetVal)
            .Parameters.Add(__MakerCode)
            .Parameters.Add(__ModelCode)
            .Parameters.Add(__SeqNo)
        End With

        With prgDataBase
            .Connection = GdbCONN
            If .Connection.State = ConnectionState.Closed Then .Connection.Open()
            ' Joining GdbTX is what makes this update part of a caller's transaction.
            If IsNothing(GdbTX) = False Then
                .Transaction = GdbTX
            End If
            intRet = .ExecuteNonQuery()
            intReturnVal = CInt(.Parameters(0).Value)
        End With

        prgDataBase = Nothing

        On Error GoTo 0

        If intReturnVal <> 0 Or intRet < 1 Then
            MessageBox.Show("データベースの更新処理が失敗しました。", _
                                "処理の終了", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)

            Return -1

        Else

            Return 0

        End If

    End Function

    ''' <summary>
    ''' Records a status change for EquipCode in two steps. It first closes out whatever the old
    ''' status left open: operation time, the periodic-check record, the repair record, or the
    ''' daily-check and standby history. It then stores AfterStatus and the given details through
    ''' SP_SetStatus. A same-status call with OptionalHistory set to 準備履歴 only adds a daily-check
    ''' history and returns that new ID. Evaluation is used only by the daily-check history.
    ''' </summary>
    Public Function ADO_UpdateStatus(ByVal EquipCode As String, ByVal BeforeStatus As enmステータス, ByVal AfterStatus As enmステータス, ByVal DateOfStatusStart As DateTime, _
                                ByVal MaintenanceDivisionCode As Integer, ByVal AbandonmentReasonCode As Integer, ByVal ManagementPostCode As Integer, ByVal ManagementPostName As String, ByVal DispositionPostCode As Integer, _
                                ByVal DispositionPostName As String, ByVal DepartmentCode As Integer, ByVal DepartmentName As String, ByVal UserCode As Integer, ByVal Memo As String, _
                                Optional ByVal OptionalHistory As enm履歴一覧 = enm履歴一覧.ステータス履歴, _
                                Optional ByVal Evaluation As enmEvaluation = enmEvaluation.None) As Integer


        Dim sSQL As String  'SQL文
        Dim prgDataBase As SqlClient.SqlCommand '	データベースコマンドオブジェクト
        Dim lngID As Long
        Dim strSQL As String
        Dim lngRetVal As Integer  'SQLの処理結果返却用
        Dim lngOptime As Long
        Dim intRet As Integer                       '	リターン値（影響のあった行数）
        Dim lngNewDailyHistoryID As Long
        Dim udtMainte As MaintenanceCard
        Dim lngCommentID As Integer
        Dim lngCurrentStandbyHistoryID As Long

        '	パラメータオブジェクトの宣言
        Dim __EquipCode As New SqlClient.SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
        Dim __StatusAfterChg As New SqlClient.SqlParameter("@Status", SqlDbType.SmallInt, 16, 1)
        Dim __DateOfStatusStart As New SqlClient.SqlParameter("@DateOfStatusStart", SqlDbType.DateTime, 4, 1)
        Dim __MaintenanceDivisionCode As New SqlClient.SqlParameter("@MaintenanceDivisionCode", SqlDbType.SmallInt, 16, 1)
        Dim __AbandonmentReasonCode As New SqlClient.SqlParameter("@AbandonmentReasonCode", SqlDbType.SmallInt, 16, 1)
        Dim __ManagementPostCode As New SqlClient.SqlParameter("@ManagementPostCode", SqlDbType.SmallInt, 16, 1)
        Dim __ManagementPostName As New SqlClient.SqlParameter("@ManagementPostName", SqlDbType.NVarChar, 40, 1)
        Dim __DispositionPostCode As New SqlClient.SqlParameter("@DispositionPostCode", SqlDbType.SmallInt, 16, 1)
        Dim __DispositionPostName As New SqlClient.SqlParameter("@DispositionPostName", SqlDbType.NVarChar, 40, 1)
        Dim __DepartmentCode As New SqlClient.SqlParameter("@DepartmentCode", SqlDbType.SmallInt, 16, 1)
        Dim __DepartmentName As New SqlClient.SqlParameter("@DepartmentName", SqlDbType.NVarChar, 50, 1)
        Dim __UserCode As New SqlClient.SqlParameter("@UserCode", SqlDbType.SmallInt, 16, 1)
        Dim __Memo As New SqlClient.SqlParameter("@Memo", SqlDbType.NVarChar, 256, 1)
        Dim __DailyCheckID As New SqlClient.SqlParameter("@DailyCheckID", SqlDbType.Int, 8, 1)

        Try

            '	ＳＱＬサーバーへの接続性を確保する

            If GdbCONN.State <> ConnectionState.Open Then
                GdbCONN.Open()      '	ＳＱＬサーバーへの接続を開く
            End If


            ' Moving from 使用中 to 待機中 computes the time in use up to DateOfStatusStart and stores
            ' it through SP_Update_OparationTime. If the calculation returns -1, the method
            ' returns -1 before any status is written. The row count from the update is not acted
            ' on.
            If BeforeStatus = enmステータス.使用中 And AfterStatus = enmステータス.待機中 Then

                lngOptime = ADO_GetOperationTime(EquipCode, DateOfStatusStart)
                If lngOptime = -1 Then Return -1

                prgDataBase = New SqlClient.SqlCommand

                ' With CommandType.Text, the Exec string binds the two parameters by the names
                ' written in the text.
                strSQL = "Exec SP_Update_OparationTime @EquipCode, @OperationTime"

                prgDataBase.CommandType = CommandType.Text
                prgDataBase.CommandText = strSQL
                prgDataBase.Parameters.Add("@EquipCode", SqlDbType.VarChar, 17).Value = EquipCode
                prgDataBase.Parameters.Add("@OperationTime", SqlDbType.BigInt).Value = lngOptime
                prgDataBase.Connection = GdbCONN
                If IsNothing(GdbTX) = False Then
                    prgDataBase.Transaction = GdbTX
                End If

                intRet = prgDataBase.ExecuteNonQuery

                If intRet > 0 Then
                    '稼働時間の更新処理が成功しました。

                Else

                End If

                prgDataBase.Dispose()


            ElseIf BeforeStatus = enmステータス.定期点検中 And AfterStatus = enmステータス.待機中 Or BeforeStatus = enmステータス.定期点検中 And AfterStatus = enmステータス.準備中 Or BeforeStatus = enmステータス.定期点検中 And AfterStatus = enmステータス.使用中 Then

                ' This branch ends a 定期点検中 period and covers the moves to 待機中, 準備中 or 使用中. And
                ' binds tighter than Or, so each And pair in the condition is one transition. The
                ' open periodic-check record is loaded, stamped with its end date and completed
                ' flag, written back, and then mirrored into M_Equipment.LastCheckB.
                lngID = ADO_GetCurrentHistoryID(EquipCode, enm履歴一覧.定期点検履歴)


                ' ADO_GetCurrentHistoryID returns -1 both when no record is found and when an
                ' error occurs. Either case stops the method here before anything is written.
                If lngID = -1 Then
                    Return -1
                End If

                Dim EditHistory As New PeriodicHistory

                ' Loads the record with ID lngID into EditHistory, so that only the two fields set
                ' below change when it is written back.
                lngRetVal = ADO_GetData2Class(lngID, EditHistory, クラス名.定期点検履歴クラス, Nothing)

                '	処理結果判定
                If lngRetVal = -1 Then
                    '処理結果が失敗ならリターン値をFalseにする
                    Return -1
                Else

                End If


                EditHistory.点検終了日 = DateOfStatusStart
                EditHistory.点検完了フラグ = True

                lngRetVal = ADO_UpdateHistory(lngID, EditHistory, enm履歴一覧.定期点検履歴)


                '	処理結果判定
                If lngRetVal = -1 Then
                    '処理結果が失敗ならリターン値をFalseにする
                    Return -1

                Else

                End If

                strSQL = "UPDATE M_Equipment SET LastCheckB = @LastCheckB WHERE EquipCode = @EquipCode"

                prgDataBase = New SqlClient.SqlCommand

                prgDataBase.CommandType = CommandType.Text
                prgDataBase.CommandText = strSQL
                ' AddWithValue with a formatted string sends LastCheckB as text at seconds
                ' precision. Any fraction of a second in DateOfStatusStart is not sent.
                prgDataBase.Parameters.AddWithValue("@LastCheckB", Format(DateOfStatusStart, "yyyy/MM/dd HH:mm:ss"))
                prgDataBase.Parameters.Add("@EquipCode", SqlDbType.VarChar, 17).Value = EquipCode
                prgDataBase.Connection = GdbCONN
                If IsNothing(GdbTX) = False Then prgDataBase.Transaction = GdbTX
                lngRetVal = prgDataBase.ExecuteNonQuery
                prgDataBase.Dispose()

            ElseIf BeforeStatus = enmステータス.修理中 And AfterStatus = enmステータス.待機中 Or BeforeStatus = enmステータス.修理中 And AfterStatus = enmステータス.準備中 Or BeforeStatus = enmステータス.修理中 And AfterStatus = enmステータス.使用中 Or BeforeStatus = enmステータス.修理中 And AfterStatus = enmステータス.定期点検中 Then

                ' This branch ends a 修理中 period and covers the moves to 待機中, 準備中, 使用中 or 定期点検中. It
                ' closes the current repair record with a result code and then clears
                ' MakerMaintenancing on the equipment.
                lngID = ADO_GetCurrentHistoryID(EquipCode, enm履歴一覧.修理履歴)


                If lngID = -1 Then
                    Return -1
                End If

                udtMainte = New MaintenanceCard

                lngRetVal = ADO_GetData2Class(lngID, udtMainte, クラス名.保守履歴クラス, Nothing)

                '	処理結果判定
                If lngRetVal = -1 Then
                    '処理結果が失敗ならリターン値をFalseにする
                    Return -1
                Else

                End If


                udtMainte.保守終了日 = DateOfStatusStart
                udtMainte.修理完了フラグ = True

                ' CMN_SelRepairResult supplies the code stored in 対応結果コード. If it returns -1, the
                ' method returns -1 before the loaded repair record is written, so the record
                ' stays open.
                lngCommentID = CMN_SelRepairResult()
                If lngCommentID = -1 Then
                    Return -1
                End If

                udtMainte.対応結果コード = lngCommentID

                lngRetVal = ADO_UpdateHistory(lngID, udtMainte, enm履歴一覧.修理履歴)


                '	処理結果判定
                If lngRetVal = -1 Then
                    '処理結果が失敗ならリターン値をFalseにする
                    Return -1

                Else

                End If
                ' Only the equipment code is bound as a parameter. The flag value is the literal 0
                ' built into the SQL text.
                strSQL = "UPDATE M_Equipment SET MakerMaintenancing = " & CStr(0)
                strSQL = strSQL & " WHERE EquipCode = @EquipCode"

                prgDataBase = New SqlClient.SqlCommand

                prgDataBase.CommandType = CommandType.Text
                prgDataBase.CommandText = strSQL
                prgDataBase.Parameters.Add("@EquipCode", SqlDbType.VarChar, 17).Value = EquipCode
                prgDataBase.Connection = GdbCONN
                If IsNothing(GdbTX) = False Then prgDataBase.Transaction = GdbTX
                lngRetVal = prgDataBase.ExecuteNonQuery
                prgDataBase.Dispose()

            ElseIf BeforeStatus = enmステータス.準備中 And AfterStatus = enmステータス.待機中 Then

                ' Moving from 準備中 to 待機中 adds a daily-check history, then writes its ID, together
                ' with the division, user and memo, into the latest standby history. Neither
                ' result is checked here.
                lngNewDailyHistoryID = ADO_AddNewDailyCheckHistory(EquipCode, MaintenanceDivisionCode, DateOfStatusStart, Memo, UserCode, Evaluation)

                lngCurrentStandbyHistoryID = ADO_GetLastStandbyHistoryID(EquipCode)
                lngRetVal = ADO_UpdateStandbyHistory(lngCurrentStandbyHistoryID, MaintenanceDivisionCode, UserCode, Memo, lngNewDailyHistoryID)

                ' Memo is replaced after both histories have been written. The daily-check and
                ' standby histories therefore keep the caller's memo, while SP_SetStatus stores
                ' this fixed text.
                Memo = "日常点検実施"
            ElseIf BeforeStatus = AfterStatus And OptionalHistory = enm履歴一覧.準備履歴 Then
                ' Because this branch returns immediately, SP_SetStatus is not called and the
                ' status stays as it was. An ID above the Integer range makes CInt throw, and the
                ' general catch then turns that into -1.
                lngNewDailyHistoryID = ADO_AddNewDailyCheckHistory(EquipCode, MaintenanceDivisionCode, DateOfStatusStart, Memo, UserCode, Evaluation)

                Return CInt(lngNewDailyHistoryID)
            End If

            ' Every path that has not returned by this point reaches SP_SetStatus, including
            ' before/after pairs that none of the branches above matched.
            prgDataBase = New SqlClient.SqlCommand

            With prgDataBase

                sSQL = "SP_SetStatus"

                .CommandType = CommandType.StoredProcedure
                .CommandText = sSQL
                .Connection = GdbCONN


                If IsNothing(GdbTX) = False Then
                    .Transaction = GdbTX
                End If

                __EquipCode.Value = EquipCode
                ' The enum value is passed as the SmallInt status code.
                __StatusAfterChg.Value = AfterStatus
                __DateOfStatusStart.Value = DateOfStatusStart
                ' A MaintenanceDivisionCode of -1 means no division and is stored as NULL.
                If MaintenanceDivisionCode = -1 Then
                    __MaintenanceDivisionCode.Value = DBNull.Value
                Else
                    __MaintenanceDivisionCode.Value = MaintenanceDivisionCode
                End If
                __AbandonmentReasonCode.Value = AbandonmentReasonCode
                __ManagementPostCode.Value = ManagementPostCode
                __ManagementPostName.Value = ManagementPostName
                __DispositionPostCode.Value = DispositionPostCode
                __DispositionPostName.Value = DispositionPostName

                ' A DepartmentCode of -1 nulls both the code and the name, whatever DepartmentName
                ' holds. For example, the arguments (-1, "X") store NULL and NULL.
                If DepartmentCode = -1 Then
                    __DepartmentCode.Value = DBNull.Value
                    __DepartmentName.Value = DBNull.Value
                Else
                    __DepartmentCode.Value = DepartmentCode
                    __DepartmentName.Value = DepartmentName
                End If

                __UserCode.Value = UserCode
                __Memo.Value = Memo
                ' Both branches send NULL, so @DailyCheckID is NULL whatever lngNewDailyHistoryID
                ' holds.
                If lngNewDailyHistoryID > 0 Then
                    __DailyCheckID.Value = DBNull.Value

                Else
                    __DailyCheckID.Value = DBNull.Value
                End If

                .Parameters.Add(__EquipCode)
                .Parameters.Add(__StatusAfterChg)
                .Parameters.Add(__DateOfStatusStart)
                .Parameters.Add(__MaintenanceDivisionCode)
                .Parameters.Add(__AbandonmentReasonCode)
                .Parameters.Add(__ManagementPostCode)
                .Parameters.Add(__ManagementPostName)
                .Parameters.Add(__DispositionPostCode)
                .Parameters.Add(__DispositionPostName)
                .Parameters.Add(__DepartmentCode)
                .Parameters.Add(__DepartmentName)
                .Parameters.Add(__UserCode)
                .Parameters.Add(__Memo)
                .Parameters.Add(__DailyCheckID)

                'クエリーを実行
                intRet = .ExecuteNonQuery()

            End With

            If intRet > 0 Then


            Else

            End If
            ' On success this is the row count from SP_SetStatus. The early exits and a caught
            ' exception return -1.
            Return intRet

        Catch exSQL As SqlException

            ' Exceptions from any branch, including those thrown inside the history helpers, end
            ' up here. They are logged and return -1, the same code as the early exits.
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exSQL.StackTrace)
            Return -1

        Catch exDB As Exception
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exDB.StackTrace)

            ' Debugger.Break pauses only when a debugger is attached; in normal runs execution
            ' goes straight to the return.
            If Debugger.IsAttached Then Debugger.Break()
            Return -1

        Finally

            ' Branch commands are disposed where they are used. This disposes the last command,
            ' and it is skipped when a return happened before any command was created.
            If IsNothing(prgDataBase) = False Then
                prgDataBase.Dispose()
                prgDataBase = Nothing
            End If

        End Try


    End Function
    ''' <summary>
    ''' Returns the time computed by SP_GetOperationTimeFromStatusHistory, or -1 after a logged
    ''' error, a NULL output, which CLng cannot convert, included.
    ''' </summary>
    Public Function ADO_GetOperationTime(ByVal EquipCode As String, ByVal BaseDatetime As Date) As Long
        Dim prgDataBase As SqlClient.SqlCommand     '	データベースコマンドオブジェクト
        Dim strSQL As String                        'データセット返却用SQL文
        Dim lngTmp As Long

        '	パラメータオブジェクトの宣言
        Dim __EquipCode As New SqlClient.SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
        Dim __Datetime As New SqlClient.SqlParameter("@BaseDatetime", SqlDbType.DateTime, 4, 1)
        ' @OperationTime is declared as Int and is widened to Long by CLng after the call.
        Dim __Result As New SqlClient.SqlParameter("@OperationTime", SqlDbType.Int)

        Try

            '	ＳＱＬサーバーへの接続性を確保する
            If GdbCONN.State <> ConnectionState.Open Then
                GdbCONN.Open()      '	ＳＱＬサーバーへの接続を開く
            End If

            '---------------------------------------------------------------------------
            ' 指定された設備で使用中だった時間を計算する
            ' 　制約条件…	1)設備は登録されているものとする。逐次処理されている筈なので。
            ' 　　　　　　	2)使用開始を "待機中→使用中" で落としているのか。
            ' 　　　　　　　　"準備中→使用中" で落とすのか。
            '---------------------------------------------------------------------------

            strSQL = "SP_GetOperationTimeFromStatusHistory"

            '	データベースコマンドオブジェクトを生成
            prgDataBase = New SqlClient.SqlCommand

            With prgDataBase
                .CommandText = strSQL
                .CommandType = CommandType.StoredProcedure
                .Connection = GdbCONN
            End With

            __EquipCode.Value = EquipCode
            __Datetime.Value = BaseDatetime

            ' The Output direction must be set before execution for ADO.NET to copy the
            ' procedure's value back into __Result.
            __Result.Direction = ParameterDirection.Output

            With prgDataBase
                .Parameters.Add(__EquipCode)
                .Parameters.Add(__Datetime)
                .Parameters.Add(__Result)
            End With

            '	クエリーを実行
            prgDataBase.ExecuteNonQuery()


            lngTmp = CLng(__Result.Value)

        Catch exSQL As SqlException

            '	データベースＯＰＥＮログ
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exSQL.StackTrace)

            Return -1

        Catch exDB As Exception
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exDB.StackTrace)

            If Debugger.IsAttached Then Debugger.Break()
            Return -1

        Finally
            If IsNothing(prgDataBase) = False Then
                prgDataBase.Dispose()
            End If

        End Try


        ' This is reached only when no exception occurred, so lngTmp holds the converted output
        ' value.
        Return lngTmp


    End Function
    Public Function ADO_GetCurrentHistoryID(ByVal EquipNo As String, ByVal HistoryType As enm履歴一覧) As Long
        Dim strSQL As String                        '		データセット返却用SQL文
        Dim prgDataBase As SqlClient.SqlCommand     '			データベースコマンドオブジェクト

        '	パラメータオブジェクトの宣言
        Dim __EquipCode As New SqlClient.SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
        Dim Result As SqlClient.SqlParameter


        Try

            '	ＳＱＬサーバーへの接続性を確保する
            If GdbCONN.State <> ConnectionState.Open Then
                GdbCONN.Open()      '	ＳＱＬサーバーへの接続を開く
            End If

            Result = New SqlClient.SqlParameter

            With Result
                .ParameterName = "@Result"
                .SqlDbType = SqlDbType.Int
                .Size = 8

                .Direction = ParameterDirection.Output

            End With

            ' Only 定期点検履歴 and 修理履歴 choose a procedure. Any other type leaves strSQL unset, so
            ' execution throws and the general catch returns -1.
            Select Case HistoryType

                Case enm履歴一覧.定期点検履歴
                    strSQL = "SP_GetCurrentHistoryID_PeriodicCheck"

                Case enm履歴一覧.修理履歴
                    strSQL = "SP_GetCurrentHistoryID_Repair"


            End Select

            __EquipCode.Value = EquipNo

            '	データベースコマンドオブジェクトを生成
            prgDataBase = New SqlClient.SqlCommand

            With prgDataBase
                .CommandType = CommandType.StoredProcedure
                .CommandText = strSQL
                .Connection = GdbCONN
                .Parameters.Add(__EquipCode)
                .Parameters.Add(Result)
            End With

            '	クエリーを実行
            prgDataBase.ExecuteNonQuery()

            ' A NULL output means the procedure found no current record, and this is reported as
            ' -1.
            If IsDBNull(Result.Value) = False Then

                Return CLng(Result.Value)

            Else
                Return -1

            End If


        Catch exSQL As SqlException

            '	データベースＯＰＥＮログ
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, _
                               Err.Number, _
                               Err.Description, _
                               exSQL.StackTrace)

            Return -1

        Catch exDB As Exception

            ' Unlike the SqlException clause, this path returns -1 without writing anything to the
            ' log file.
            Return -1

        Finally

            ' prgDataBase is still Nothing if GdbCONN.Open threw before the command was built.
            If IsNothing(prgDataBase) = False Then
                prgDataBase.Dispose()
            End If

        End Try


    End Function

End Module
