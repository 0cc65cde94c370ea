' Reads and writes equipment history in SQL Server through the shared connection GdbCONN, which
' each function opens when it is closed and leaves open for later calls. One function inserts a
' rent-history row by copying a parameter object onto a stored procedure's parameters. The others
' look up a count or the latest ID, either through a stored procedure output parameter or through
' a MAX query. Every failure is written to the error log with Err_AppendLogFile and turned into a
' negative return value, so callers must check the sign before using a result.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Module M_ADO
#Region "グローバル変数"

    ''' <summary>器材台帳に登録されている器材数を返す(カタログNo指定)</summary>
    ''' <param name="CatalogNo">カタログNo</param>
    ''' <returns>器材数（エラーの場合-1）</returns>
    Public Function ADO_GetEquipsCountFromCatalogNo(ByVal CatalogNo As Integer) As Long

        ' Returns the catalog's equipment count from the stored procedure's output parameter, or
        ' -1 when the output is NULL or any error occurs.
        Dim spName As String

        Dim cm As SqlCommand = Nothing

        ' The catalog number is sent as a SmallInt, so an Integer outside that range cannot be
        ' sent and ends in the error path, returning -1.
        Dim prm01 As New SqlParameter("@CatalogCode", SqlDbType.SmallInt, 16, 1)
        Dim prm02 As SqlParameter

        Try
            ' The connection is opened only when it is closed, and it is never closed here, so
            ' later calls in this module reuse it.
            If GdbCONN.State <> ConnectionState.Open Then GdbCONN.Open()

            '初期化
            Dim iCount As Long

            prm01.Value = CatalogNo

            ' The count comes back through this output parameter rather than a result set, so
            ' ExecuteNonQuery is enough and no reader is needed.
            prm02 = New SqlParameter()
            prm02.ParameterName = "@EquipsCount"
            prm02.SqlDbType = SqlDbType.Int
            prm02.Size = 8
            prm02.Direction = ParameterDirection.Output

            spName = "SP_GetEquipsCountPerCatalog"

            cm = New SqlCommand()
            cm.CommandText = spName
            cm.CommandType = CommandType.StoredProcedure
            cm.Connection = M_Definition.GdbCONN

            'パラリメーターの追加（順番に追加）
            cm.Parameters.Add(prm01)
            cm.Parameters.Add(prm02)

            'ストアドプロシージャー実行
            cm.ExecuteNonQuery()

            ' A NULL output maps to -1, the same value the error handlers return, while a real
            ' count of zero is returned as 0.
            If IsDBNull(prm02.Value) Then
                iCount = -1
            Else
                iCount = CLng(prm02.Value)
            End If

            Return iCount
        Catch ex As SqlException
            ' Both handlers log the method name and error details, then return -1 instead of
            ' rethrowing, so the caller sees only the sentinel.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Finally
            ' The check is needed because cm is still Nothing when opening the connection fails
            ' before the command is created.
            If Not IsNothing(cm) Then cm.Dispose()
        End Try

    End Function

    '履歴を追加する
    ''' <summary>履歴追加処理 SP_Add_HistoryNexxt⇒SP_AddNew_RentHistory変更し（6/19）処理時間短縮を試みる（処理済未確認）</summary>
    ''' <param name="pParams">パラメータークラス</param> 
    ''' <param name="HistoryType">履歴一覧(enmRirekiList)</param>
    ''' <returns>更新結果（ストアドプロシージャの結果値、-1:エラー)</returns>
    Public Function ADO_AddNewHistory(ByVal pParams As Object, _
                                 ByVal HistoryType As M_Definition.enm履歴一覧) As Long
        ' One command object is filled in inside the Select Case and run after it, so the case
        ' alone decides which procedure and parameters are used.
        Dim objCommand As New SqlClient.SqlCommand

        Dim iResult As Long
        Dim spName As String
        If GdbCONN.State <> ConnectionState.Open Then GdbCONN.Open()

        ' The stored procedure reports its outcome in @Result, and that value, not the
        ' affected-row count, becomes the function's return value.
        Dim prmResultInt As New SqlParameter()
        prmResultInt.ParameterName = "@Result"
        prmResultInt.DbType = DbType.Double
        prmResultInt.Size = 8
        prmResultInt.Direction = ParameterDirection.Output

        '更新を兼用するため打痕権(HistoryType)を判別する
        Select Case HistoryType

            Case M_Definition.enm履歴一覧.貸出履歴
                Dim uParamsNew As New Params_RentHistory
                Dim prmEquipCode As New SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
                Dim prmParentCode As New SqlParameter("@ParentCode", SqlDbType.VarChar, 17, 1)
                Dim prmSPD_CommodityCode As New SqlParameter("@SPD_CommodityCode", SqlDbType.VarChar, 8, 1)
                Dim prmBihinNo As New SqlParameter("@BihinNo", SqlDbType.VarChar, 50, 1)
                Dim prmEquipName As New SqlParameter("@EquipName", SqlDbType.NVarChar, 50, 1)
                Dim prmEquipPict As New SqlParameter("@EquipPict", SqlDbType.NVarChar, 256, 1)
                Dim prmCategoryCode As New SqlParameter("@CategoryCode", SqlDbType.VarChar, 4, 1)
                Dim prmCategoryName As New SqlParameter("@CategoryName", SqlDbType.NVarChar, 50, 1)
                Dim prmCategoryCodeSub1 As New SqlParameter("@CategoryCodeSub1", SqlDbType.VarChar, 4, 1)
                Dim prmCategoryNameSub1 As New SqlParameter("@CategoryNameSub1", SqlDbType.NVarChar, 50, 1)
                Dim prmCategoryCodeSub2 As New SqlParameter("@CategoryCodeSub2", SqlDbType.VarChar, 4, 1)
                Dim prmCategoryNameSub2 As New SqlParameter("@CategoryNameSub2", SqlDbType.NVarChar, 50, 1)
                Dim prmModelCode As New SqlParameter("@ModelCode", SqlDbType.VarChar, 9, 1)
                Dim prmModel As New SqlParameter("@Model", SqlDbType.NVarChar, 50, 1)
                Dim prmSeqNo As New SqlParameter("@SeqNo", SqlDbType.SmallInt, 16, 1)
                Dim prmLotNo As New SqlParameter("@LotNo", SqlDbType.VarChar, 50, 1)
                Dim prmSupplierCode As New SqlParameter("@SupplierCode", SqlDbType.SmallInt, 16, 1)
                Dim prmSupplierName As New SqlParameter("@SupplierName", SqlDbType.NVarChar, 40, 1)
                Dim prmSupplierKana As New SqlParameter("@SupplierKana", SqlDbType.NVarChar, 40, 1)
                Dim prmMakerCode As New SqlParameter("@MakerCode", SqlDbType.Int, 8, 1)
                Dim prmMakerName As New SqlParameter("@MakerName", SqlDbType.NVarChar, 20, 1)
                Dim prmMakerKana As New SqlParameter("@MakerKana", SqlDbType.NVarChar, 20, 1)
                Dim prmManagementPostCode As New SqlParameter("@ManagementPostCode", SqlDbType.SmallInt, 16, 1)
                Dim prmManagementPostName As New SqlParameter("@ManagementPostName", SqlDbType.NVarChar, 40, 1)
                Dim prmDispositionPostCode As New SqlParameter("@DispositionPostCode", SqlDbType.SmallInt, 16, 1)
                Dim prmDispositionPostName As New SqlParameter("@DispositionPostName", SqlDbType.NVarChar, 40, 1)
                Dim prmDepartmentCode As New SqlParameter("@DepartmentCode", SqlDbType.SmallInt, 16, 1)
                Dim prmDepartmentName As New SqlParameter("@DepartmentName", SqlDbType.NVarChar, 50, 1)
                Dim prmStatusCode As New SqlParameter("@StatusCode", SqlDbType.SmallInt, 16, 1)
                Dim prmStatusName As New SqlParameter("@StatusName", SqlDbType.NVarChar, 16, 1)
                Dim prmDateOfRent As New SqlParameter("@DateOfRent", SqlDbType.DateTime, 4, 1)
                Dim prmDateOfReturnExp As New SqlParameter("@DateOfReturnExp", SqlDbType.DateTime, 4, 1)
                Dim prmDateOfReturn As New SqlParameter("@DateOfReturn", SqlDbType.DateTime, 4, 1)
                Dim prmReturnedFlag As New SqlParameter("@ReturnedFlag", SqlDbType.Bit, 2, 1)
                Dim prmUserCode As New SqlParameter("@UserCode", SqlDbType.SmallInt, 16, 1)
                Dim prmUserName As New SqlParameter("@UserName", SqlDbType.NVarChar, 50, 1)
                Dim prmMemo As New SqlParameter("@Memo", SqlDbType.NVarChar, 256, 1)
                Dim prmDiseaseCode As New SqlParameter("@DiseaseCode", SqlDbType.SmallInt, 16, 1)
                Dim prmDiseaseName As New SqlParameter("@DiseaseName", SqlDbType.VarChar, 256, 1)

                ' The cast happens before the Try block, so passing any object other than
                ' Params_RentHistory with this history type throws InvalidCastException straight
                ' to the caller.
                uParamsNew = CType(pParams, Params_RentHistory)

                spName = "SP_AddNew_RentHistory"

                With uParamsNew
                    prmEquipCode.Value = .EquipCode
                    prmParentCode.Value = .ParentCode
                    prmSPD_CommodityCode.Value = .SPD_CommodityCode
                    prmBihinNo.Value = .BihinNo
                    prmEquipName.Value = .EquipName
                    prmEquipPict.Value = .EquipPict
                    prmCategoryCode.Value = .CategoryCode
                    prmCategoryName.Value = .CategoryName
                    prmCategoryCodeSub1.Value = .CategoryCodeSub1
                    prmCategoryNameSub1.Value = .CategoryNameSub1
                    prmCategoryCodeSub2.Value = .CategoryCodeSub2
                    prmCategoryNameSub2.Value = .CategoryNameSub2
                    prmModelCode.Value = .ModelCode
                    prmModel.Value = .Model
                    prmSeqNo.Value = .SeqNo
                    prmLotNo.Value = .LotNo
                    prmSupplierCode.Value = .SupplierCode
                    prmSupplierName.Value = .SupplierName
                    prmSupplierKana.Value = .SupplierKana
                    prmMakerCode.Value = .MakerCode
                    prmMakerName.Value = .MakerName
                    prmMakerKana.Value = .MakerKana
                    prmManagementPostCode.Value = .ManagementPostCode
                    prmManagementPostName.Value = .ManagementPostName
                    prmDispositionPostCode.Value = .DispositionPostCode
                    prmDispositionPostName.Value = .DispositionPostName
                    prmDepartmentCode.Value = .DepartmentCode
                    prmDepartmentName.Value = .DepartmentName
                    prmStatusCode.Value = .StatusCode
                    prmStatusName.Value = .StatusName
                    ' DateOfRent is sent unchanged, so it must hold a real date; Date.MinValue
                    ' falls below the SQL DateTime range and ends in the error path.
                    prmDateOfRent.Value = .DateOfRent
                    ' Date.MinValue marks a date that has not been set. For an item still out,
                    ' DateOfReturn = Date.MinValue sends NULL instead of year 0001, which a SQL
                    ' DateTime column cannot hold.
                    If .DateOfReturnExp = Date.MinValue Then
                        prmDateOfReturnExp.Value = DBNull.Value
                    Else
                        prmDateOfReturnExp.Value = .DateOfReturnExp
                    End If
                    If .DateOfReturn = Date.MinValue Then
                        prmDateOfReturn.Value = DBNull.Value
                    Else
                        prmDateOfReturn.Value = .DateOfReturn
                    End If
                    prmReturnedFlag.Value = .ReturnedFlag
                    prmUserCode.Value = .UserCode
                    prmUserName.Value = .UserName
                    prmMemo.Value = .Memo
                    ' A DiseaseCode of -1 means no disease, so both code and name become NULL; for
                    ' example, code -1 with a DiseaseName filled in still stores NULL for the
                    ' name.
                    If .DiseaseCode = -1 Then
                        prmDiseaseCode.Value = DBNull.Value
                        prmDiseaseName.Value = DBNull.Value
                    Else
                        prmDiseaseCode.Value = .DiseaseCode
                        prmDiseaseName.Value = .DiseaseName
                    End If
                End With

                With objCommand
                    .CommandText = spName
                    .Parameters.Add(prmEquipCode)
                    .Parameters.Add(prmParentCode)
                    .Parameters.Add(prmSPD_CommodityCode)
                    .Parameters.Add(prmBihinNo)
                    .Parameters.Add(prmEquipName)
                    .Parameters.Add(prmEquipPict)
                    .Parameters.Add(prmCategoryCode)
                    .Parameters.Add(prmCategoryName)
                    .Parameters.Add(prmCategoryCodeSub1)
                    .Parameters.Add(prmCategoryNameSub1)
                    .Parameters.Add(prmCategoryCodeSub2)
                    .Parameters.Add(prmCategoryNameSub2)
                    .Parameters.Add(prmModelCode)
                    .Parameters.Add(prmModel)
                    .Parameters.Add(prmSeqNo)
                    .Parameters.Add(prmLotNo)
                    .Parameters.Add(prmSupplierCode)
                    .Parameters.Add(prmSupplierName)
                    .Parameters.Add(prmSupplierKana)
                    .Parameters.Add(prmMakerCode)
                    .Parameters.Add(prmMakerName)
                    .Parameters.Add(prmMakerKana)
                    .Parameters.Add(prmManagementPostCode)
                    .Parameters.Add(prmManagementPostName)
                    .Parameters.Add(prmDispositionPostCode)
                    .Parameters.Add(prmDispositionPostName)
                    .Parameters.Add(prmDepartmentCode)
                    .Parameters.Add(prmDepartmentName)
                    .Parameters.Add(prmStatusCode)
                    .Parameters.Add(prmStatusName)
                    .Parameters.Add(prmDateOfRent)
                    .Parameters.Add(prmDateOfReturnExp)
                    .Parameters.Add(prmDateOfReturn)
                    .Parameters.Add(prmReturnedFlag)
                    .Parameters.Add(prmUserCode)
                    .Parameters.Add(prmUserName)
                    .Parameters.Add(prmMemo)
                    ' The output @Result sits among the inputs, but SqlClient binds stored
                    ' procedure parameters by name, so its position in the list does not change
                    ' the call.
                    .Parameters.Add(prmResultInt)
                    .Parameters.Add(prmDiseaseCode)
                    .Parameters.Add(prmDiseaseName)
                End With

            ' Any other history type leaves the command without CommandText, so ExecuteNonQuery
            ' throws, the error dialog appears and -1 is returned.
            Case Else

        End Select

        Try
            With objCommand
                ' The command type and connection are set after the Select, so they apply to
                ' whatever command the chosen case built.
                .CommandType = CommandType.StoredProcedure '.StoredProcedureと.Executeは一致させる
                .Connection = GdbCONN

                '戻り値を同時に返す場合.ExecuteNonQueryを使用()
                iResult = .ExecuteNonQuery()
                ' @Result overwrites the affected-row count. A NULL @Result cannot be converted by
                ' CLng, so it lands in the generic handler and the function returns -1.
                iResult = CLng(prmResultInt.Value)
            End With
            Return iResult

        Catch ex As SqlException
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            ' Unlike the lookup functions, this one also shows a modal error dialog before
            ' returning -1.
            MessageBox.Show("データベースの更新処理が失敗しました。", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            MessageBox.Show("データベースの更新処理が失敗しました。", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Finally
            objCommand = Nothing
        End Try
    End Function

    '貸出履歴の最新のデーターの履歴番号を返す
    ''' <summary>貸出履歴の最新のデーターの履歴番号を返す(器材マスターから呼ぶ時は使用位置31を選択)</summary>
    ''' <param name="pEquipCode">員数コード（項目No6)</param>
    ''' <returns>成否（T_RentHistory.RentID</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetLastRentHistoryID(ByVal pEquipCode As String) As Long

        '返戻されていない員数コードで検索 ⇒ そのレコードの履歴番号(HistoryID)を返す

        If GdbCONN.State <> ConnectionState.Open Then GdbCONN.Open()

        ' Clauses are joined with tab characters, which SQL Server treats as whitespace; without
        ' them, keywords would run together, as in RentIDFROM.
        Dim strSQL As String
        strSQL = "SELECT Max(RentID) AS RentID"
        strSQL = strSQL & vbTab & "FROM T_RentHistory"
        ' The inner query finds the latest DateOfRent for the code. The outer query returns the
        ' highest RentID among that code's rows with that DateOfRent.
        strSQL = strSQL & vbTab & "WHERE T_RentHistory.DateOfRent ="
        strSQL = strSQL & vbTab & vbTab & "("
        strSQL = strSQL & vbTab & vbTab & "SELECT Max(T_RentHistory.DateOfRent)"
        strSQL = strSQL & vbTab & vbTab & "FROM T_RentHistory"
        strSQL = strSQL & vbTab & vbTab & "WHERE EquipCode = @EquipCode"
        strSQL = strSQL & vbTab & vbTab & ")"
        strSQL = strSQL & vbTab & "AND T_RentHistory.EquipCode = @EquipCode"
        Dim da As New SqlClient.SqlDataAdapter(strSQL, GdbCONN)
        ' A Nothing code is sent as an empty string, which matches no row unless rows with an
        ' empty code exist, so the result is then -1.
        da.SelectCommand.Parameters.Add("@EquipCode", SqlDbType.VarChar).Value = If(pEquipCode, "")

        Dim ds As DataSet

        Try
            ds = New DataSet
            '一度に全テーブルを->アダプター名.Fill(データセット名, テーブル名)もある
            'データテーブル名は""とすると自動的にTable0..1..といった名称が割り当てられる
            da.Fill(ds)

            ' MAX always yields one row, NULL when nothing matches, so the DBNull test separates
            ' -1 (no rent history) from a real ID. Example: rentals on two dates, with RentIDs 40
            ' and 42 on the later date, return 42.
            If (ds.Tables(0).Rows.Count > 0 And Not ds.Tables(0).Rows(0).Item(0) Is DBNull.Value) Then
                Return CLng(ds.Tables(0).Rows(0).Item(0))
            Else
                Return -1
            End If

        Catch ex As SqlException
            ' Errors return -2, so callers can tell a failure apart from the -1 that means no
            ' history exists.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -2
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -2
        Finally
            da.Dispose()
        End Try

    End Function

    ''' <summary>点検ヘッダーTへ登録されている一番最近登録した番号を返す</summary>
    ''' <returns>点検ヘッダーTへ登録されている0:一件も登録ない、-1:処理失敗、それ以外：正常登録されている一番最新の登録番号値</returns>
    Public Function ADO_GetLastDailyCheckID() As Long

        If GdbCONN.State <> ConnectionState.Open Then GdbCONN.Open()

        Dim sSQL As String
        ' MAX over the whole table applies no equipment filter, so the result is the newest
        ' HistoryID across all daily checks.
        sSQL = "SELECT MAX(HistoryID) FROM T_DailyCheck"

        Dim cm As SqlCommand = Nothing
        Dim adp As SqlDataAdapter = Nothing
        Dim ds As DataSet = Nothing

        Try
            ds = New DataSet

            cm = New SqlCommand()
            cm.Connection = M_Definition.GdbCONN
            cm.CommandType = CommandType.Text
            cm.CommandText = sSQL '-- sSQL は、先に全て設定しておく strSelect & " FROM ・・・・ ・・・・ "

            '該当データ数を取得（SQLで、SELECTしても可）
            cm.ExecuteNonQuery()

            ' The value read below comes from the adapter's Fill, which runs the same command text
            ' through cm again.
            adp = New SqlDataAdapter(cm)
            adp.Fill(ds)

            If ds.Tables(0).Rows.Count = 0 Then
                Return 0
            Else
                ' An empty table makes MAX return NULL, which is reported as 0 and stays distinct
                ' from the -1 error value; a table whose highest HistoryID is 57 returns 57.
                If IsDBNull(ds.Tables(0).Rows(0).Item(0)) Then
                    Return 0
                Else
                    Return CLng(ds.Tables(0).Rows(0).Item(0))
                End If
            End If

        Catch ex As SqlException
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Finally
            ' Each object is disposed only if it was created, because a failure can occur before
            ' some of them exist.
            If Not IsNothing(ds) Then
                ds.Dispose()
                ds = Nothing
            End If
            If Not IsNothing(adp) Then
                adp.Dispose()
                adp = Nothing
            End If
            If Not IsNothing(cm) Then
                cm.Dispose()
                cm = Nothing
            End If
        End Try

    End Function


    '現在実行状況（ステータスコードが1）の履歴番号を取得する
    ''' <summary>現在実行状況（ステータスコードが1）の使用履歴番号を取得する</summary>
    ''' <param name="EquipNo">員数コード(Global_T_EquipMaster.EquipCode)</param>
    ''' <returns>履歴番号（T_UseHistory.UseID）</returns>
    ''' <remarks>※貸出⇒割当⇒使用⇒返納順に処理が行なわれるため、最後のステータス状況のフラグが立ってるものが最新のものと判定する</remarks>
    Public Function ADO_GetLastStandbyHistoryID(ByVal EquipNo As String) As Long
        ' Returns the highest T_StatusHistory.HistoryID for the equipment code among its rows with
        ' StatusCode 1, so it relies on later status rows carrying higher IDs.
        Dim strSQL As String

        strSQL = "SELECT Max(HistoryID)"
        strSQL = strSQL & " FROM T_StatusHistory"
        strSQL = strSQL & " WHERE EquipCode = @EquipCode"
        strSQL = strSQL & " AND StatusCode = 1"

        If GdbCONN.State <> ConnectionState.Open Then GdbCONN.Open()

        Dim da As New SqlClient.SqlDataAdapter(strSQL, GdbCONN)
        ' A Nothing code is sent as an empty string rather than NULL, so the query still runs and
        ' normally finds nothing, giving -1.
        da.SelectCommand.Parameters.Add("@EquipCode", SqlDbType.VarChar).Value = If(EquipNo, "")

        Dim ds As DataSet

        Try
            ds = New DataSet
            da.Fill(ds)

            ' The result is -1 when no status-1 row exists for the code, and the ID otherwise; for
            ' example, status-1 rows with HistoryIDs 12 and 19 give 19.
            If (ds.Tables(0).Rows.Count > 0 And Not ds.Tables(0).Rows(0).Item(0) Is DBNull.Value) Then
                Return CLng(ds.Tables(0).Rows(0).Item(0))
            Else
                Return -1
            End If

        Catch ex As SqlException
            ' Errors return -2, as in ADO_GetLastRentHistoryID, so -1 (nothing found) and -2
            ' (failure) keep separate meanings for callers.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -2
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -2
        Finally
            If Not IsNothing(da) Then da.Dispose()
            If Not IsNothing(ds) Then ds.Dispose()
        End Try
    End Function

#End Region

End Module
