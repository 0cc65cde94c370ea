' Saves one device master record through a stored procedure, then performs the follow-up writes
' that depend on whether the device is new or already exists. ADO_UpdateEquip copies the fields of
' an MEMachine into typed SqlParameters. It maps blank text, out-of-range codes and sentinel
' selections to DBNull, then runs SP_AddNew_Equipment or SP_Update_Equipment on the shared GdbCONN
' connection, inside GdbTX when one is set. A new device then gets its category and model sequence
' counters advanced and a first status change recorded. An existing device instead has a loan
' history record opened, closed, or closed and reopened, according to enmRentTransition. The steps
' run in a fixed order, and the first failing step ends the call with -1, so later steps never run
' after an earlier one fails.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports MDConstOptimise

Partial Module M_ADO
#Region "機器マスタアクセス"
    ''' <summary>
    ''' 機器情報の更新関数
    ''' </summary>
    Public Function ADO_UpdateEquip(ByVal pEquip As MEMachine, ByVal enmRentTransition As enm貸出記録の状態遷移, Optional ByVal SkipRefresh As Boolean = False) As Integer
        Dim cmd As New SqlClient.SqlCommand
        ' RowCnt is reused: first it holds the affected-row count from the save, then the result
        ' of each counter, status and history helper, and each result is tested against that
        ' helper's own failure values.
        Dim RowCnt As Integer
        Dim RetVal As Integer

        ' The ReturnValue direction captures the procedure's RETURN code. This parameter must be
        ' the first one added, because its result is read back as Parameters(0) after execution.
        Dim P_RETVAL As New SqlParameter("@RetVal", SqlDbType.SmallInt)
        P_RETVAL.Direction = ParameterDirection.ReturnValue
        ' For the variable-length types, the size argument caps the text length sent to the
        ' server, for example 17 characters for a 管理No.
        Dim P_EquipCode As New SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
        Dim P_EquipPict As New SqlParameter("@EquipPict", SqlDbType.NVarChar, 256, 1)
        Dim P_EquipName As New SqlParameter("@EquipName", SqlDbType.NVarChar, 50, 1)
        Dim P_MakerCode As New SqlParameter("@MakerCode", SqlDbType.SmallInt, 16, 1)
        Dim P_SupplierCode As New SqlParameter("@SupplierCode", SqlDbType.SmallInt, 16, 1)
        Dim P_CategoryCode As New SqlParameter("@CategoryCode", SqlDbType.VarChar, 4, 1)
        Dim P_CategoryCodeSub1 As New SqlParameter("@CategoryCodeSub1", SqlDbType.VarChar, 4, 1)
        Dim P_CategoryCodeSub2 As New SqlParameter("@CategoryCodeSub2", SqlDbType.VarChar, 4, 1)
        Dim P_ModelCode As New SqlParameter("@ModelCode", SqlDbType.Int, 8, 1)
        Dim P_SeqNo As New SqlParameter("@SeqNo", SqlDbType.SmallInt, 16, 1)
        Dim P_LotNo As New SqlParameter("@LotNo", SqlDbType.VarChar, 50, 1)
        Dim P_ParentCode As New SqlParameter("@ParentCode", SqlDbType.VarChar, 17, 1)
        Dim P_BihinNo As New SqlParameter("@BihinNo", SqlDbType.VarChar, 50, 1)
        Dim P_SPD_CommodityCode As New SqlParameter("@SPD_CommodityCode", SqlDbType.VarChar, 8, 1)
        Dim P_JANCode As New SqlParameter("@JANCode", SqlDbType.VarChar, 14, 1)
        Dim P_ApprovalNo As New SqlParameter("@ApprovalNo", SqlDbType.VarChar, 50, 1)
        Dim P_CatalogCode As New SqlParameter("@CatalogCode", SqlDbType.SmallInt, 16, 1)
        Dim P_ArticleCode As New SqlParameter("@ArticleCode", SqlDbType.SmallInt, 16, 1)
        Dim P_ManagementPost As New SqlParameter("@ManagementPost", SqlDbType.SmallInt, 16, 1)
        Dim P_DispositionPost As New SqlParameter("@DispositionPost", SqlDbType.SmallInt, 16, 1)
        Dim P_CurrentPost As New SqlParameter("@CurrentPost", SqlDbType.SmallInt, 16, 1)
        Dim P_ClassDiv As New SqlParameter("@ClassDivCode", SqlDbType.SmallInt, 16, 1)
        Dim P_EXMainteDivCode As New SqlParameter("@EXMainteDivCode", SqlDbType.SmallInt, 16, 1)
        Dim P_Capacitance As New SqlParameter("@Capacitance", SqlDbType.NVarChar, 50, 1)

        ' Only 購入年月日 is converted with CDate on the client; the other DateTime parameters receive
        ' the raw property value and are converted when the command runs.
        Dim P_DateOfPurchase As New SqlParameter("@DateOfPurchase", SqlDbType.DateTime, 4, 1)

        Dim P_PurchasePrice As New SqlParameter("@PurchasePrice", SqlDbType.Money, 9, 1)
        Dim P_FixedPrice As New SqlParameter("@FixedPrice", SqlDbType.Money, 9, 1)
        Dim P_Buyer As New SqlParameter("@Buyer", SqlDbType.NVarChar, 50, 1)
        Dim P_RequestDocExistF As New SqlParameter("@RequestDocExistF", SqlDbType.Bit, 2, 1)
        ' @DateOfRequest and @DateOfExRequest are VarChar(10), so those two dates travel as text
        ' of at most ten characters rather than as DateTime values.
        Dim P_DateOfRequest As New SqlParameter("@DateOfRequest", SqlDbType.VarChar, 10, 1)
        Dim P_RequestNo As New SqlParameter("@RequestNo", SqlDbType.VarChar, 50, 1)
        Dim P_ExRequestDocExistF As New SqlParameter("@ExRequestDocExistF", SqlDbType.Bit, 2, 1)
        Dim P_DateOfExRequest As New SqlParameter("@DateOfExRequest", SqlDbType.VarChar, 10, 1)
        Dim P_ExRequestNo As New SqlParameter("@ExRequestNo", SqlDbType.VarChar, 50, 1)
        Dim P_DateOfAbondonment As New SqlParameter("@DateOfAbondonment", SqlDbType.DateTime, 4, 1)
        Dim P_ManifestoExistF As New SqlParameter("@ManifestoExistF", SqlDbType.Bit, 2, 1)
        Dim P_ManifestoNo As New SqlParameter("@ManifestoNo", SqlDbType.VarChar, 50, 1)
        Dim P_MainteContract As New SqlParameter("@MainteContract", SqlDbType.Bit, 2, 1)
        Dim P_MoneyOfMainte As New SqlParameter("@MoneyOfMainte", SqlDbType.Money, 9, 1)
        Dim P_PeriodicCheckB As New SqlParameter("@PeriodicCheckB", SqlDbType.SmallInt, 16, 1)
        Dim P_OperationTime As New SqlParameter("@OperationTime", SqlDbType.Int, 8, 1)
        Dim P_TimeCode As New SqlParameter("@TimeCode", SqlDbType.SmallInt, 16, 1)
        Dim P_PeriodicCheckA As New SqlParameter("@PeriodicCheckA", SqlDbType.SmallInt, 16, 1)
        Dim P_LastCheckA As New SqlParameter("@LastCheckA", SqlDbType.Int, 8, 1)
        Dim P_AssetCode As New SqlParameter("@AssetCode", SqlDbType.SmallInt, 16, 1)
        Dim P_Life As New SqlParameter("@Life", SqlDbType.SmallInt, 16, 1)
        Dim P_DateOfRentalLimit As New SqlParameter("@DateOfRentalLimit", SqlDbType.DateTime, 4, 1)
        Dim P_StatusCode As New SqlParameter("@StatusCode", SqlDbType.SmallInt, 16, 1)
        Dim P_MakerMaintenancing As New SqlParameter("@MakerMaintenancing", SqlDbType.Bit, 2, 1)
        Dim P_DateOfStatusStart As New SqlParameter("@DateOfStatusStart", SqlDbType.DateTime, 4, 1)
        Dim P_DateOfRegistration As New SqlParameter("@DateOfRegistration", SqlDbType.DateTime, 4, 1)
        Dim P_UserCode As New SqlParameter("@UserCode", SqlDbType.SmallInt, 16, 1)
        Dim P_Memo As New SqlParameter("@Memo", SqlDbType.NVarChar, 256, 1)


        Dim P_FacilityCode As New SqlParameter("@FacilityCode", SqlDbType.SmallInt, 16, 1)
        Dim P_MaintenanceUserCode As New SqlParameter("@MaintenanceUserCode", SqlDbType.SmallInt, 16, 1)

        ' Everything below sits in one Try block. A SqlException, or any other exception raised
        ' while parameters are filled or the command runs, is logged and turned into -1 without a
        ' message box.
        Try
            '引数チェック
            With pEquip
                P_EquipCode.Value = .管理No
                ' Empty or Nothing text becomes DBNull, so the column stores NULL rather than an
                ' empty string; the same rule repeats for the other optional text fields below.
                If .機器画像パス = "" Or IsNothing(.機器画像パス) Then
                    P_EquipPict.Value = DBNull.Value
                Else
                    P_EquipPict.Value = .機器画像パス
                End If
                P_EquipName.Value = .機器名称
                P_MakerCode.Value = .メーカーコード
                '2023/03/30
                P_SupplierCode.Value = .仕入先コード
                P_CategoryCode.Value = .カテゴリコード
                P_CategoryCodeSub1.Value = .サブカテゴリコード1
                ' Besides blank text, the string forms of the three SELECTVAL_ constants are also
                ' stored as NULL, so a sub-category selection left on one of those choices never
                ' reaches the column as a code.
                If .サブカテゴリコード2 = "" Or IsNothing(.サブカテゴリコード2) = True Or .サブカテゴリコード2 = SELECTVAL_None.ToString _
                   Or .サブカテゴリコード2 = SELECTVAL_ALL.ToString Or .サブカテゴリコード2 = SELECTVAL_CONFIRM.ToString Then
                    P_CategoryCodeSub2.Value = DBNull.Value
                Else
                    P_CategoryCodeSub2.Value = .サブカテゴリコード2
                End If
                P_ModelCode.Value = .型式コード
                P_SeqNo.Value = .型式内連番
                If .製造No = "" Or IsNothing(.製造No) Then
                    P_LotNo.Value = DBNull.Value
                Else
                    P_LotNo.Value = .製造No
                End If
                If .親管理No = "" Or IsNothing(.親管理No) Then
                    P_ParentCode.Value = DBNull.Value
                Else
                    P_ParentCode.Value = .親管理No
                End If
                If .院内備品番号 = "" Or IsNothing(.院内備品番号) Then
                    P_BihinNo.Value = DBNull.Value
                Else
                    P_BihinNo.Value = .院内備品番号
                End If
                If .SPD商品コード = "" Or IsNothing(.SPD商品コード) Then
                    P_SPD_CommodityCode.Value = DBNull.Value
                Else
                    P_SPD_CommodityCode.Value = .SPD商品コード
                End If
                If .JANコード = "" Or IsNothing(.JANコード) Then
                    P_JANCode.Value = DBNull.Value
                Else
                    P_JANCode.Value = .JANコード
                End If
                If .医療用承認番号 = "" Or IsNothing(.医療用承認番号) Then
                    P_ApprovalNo.Value = DBNull.Value
                Else
                    P_ApprovalNo.Value = .医療用承認番号
                End If
                ' Only positive catalog codes are sent. For example, 5 is sent as 5, while 0 or -1
                ' becomes NULL. This differs from 施設コード and メンテナンス担当者コード below, where 0 is kept.
                If .カタログコード > 0 Then
                    P_CatalogCode.Value = .カタログコード
                Else
                    P_CatalogCode.Value = DBNull.Value
                End If
                P_ArticleCode.Value = .品目分類コード
                P_ManagementPost.Value = .管理部署コード
                P_DispositionPost.Value = .配備部署コード
                ' @DispositionPost and @CurrentPost are both fed from the same 配備部署コード.
                P_CurrentPost.Value = .配備部署コード
                P_ClassDiv.Value = .クラス分類コード
                P_EXMainteDivCode.Value = .特定保守管理区分コード
                If .電気容量 = "" Or IsNothing(.電気容量) Then
                    P_Capacitance.Value = DBNull.Value
                Else
                    P_Capacitance.Value = .電気容量
                End If
                ' CDate throws on an empty or non-date 購入年月日, so a purchase date is required. That
                ' exception lands in the general Catch, and the call returns -1 before the command
                ' is executed.
                P_DateOfPurchase.Value = CDate(.購入年月日)
                P_PurchasePrice.Value = .購入価格
                P_FixedPrice.Value = .定価
                If .購入者 = "" Or IsNothing(.購入者) Then
                    P_Buyer.Value = DBNull.Value
                Else
                    P_Buyer.Value = .購入者
                End If
                P_RequestDocExistF.Value = .購入依頼書存在フラグ
                If .購入依頼年月日 = "" Or IsNothing(.購入依頼年月日) Then
                    P_DateOfRequest.Value = DBNull.Value
                Else
                    P_DateOfRequest.Value = .購入依頼年月日
                End If
                If .購入依頼No = "" Or IsNothing(.購入依頼No) Then
                    P_RequestNo.Value = DBNull.Value
                Else
                    P_RequestNo.Value = .購入依頼No
                End If
                P_ExRequestDocExistF.Value = .稟議書存在フラグ
                If .稟議書年月日 = "" Or IsNothing(.稟議書年月日) Then
                    P_DateOfExRequest.Value = DBNull.Value
                Else
                    P_DateOfExRequest.Value = .稟議書年月日
                End If
                If .稟議書No = "" Or IsNothing(.稟議書No) Then
                    P_ExRequestNo.Value = DBNull.Value
                Else
                    P_ExRequestNo.Value = .稟議書No
                End If
                ' 廃棄年月日 is passed as text into a DateTime parameter, so it must parse as a date
                ' when the command executes; blank text means no disposal date.
                If .廃棄年月日 = "" Or IsNothing(.廃棄年月日) Then
                    P_DateOfAbondonment.Value = DBNull.Value
                Else
                    P_DateOfAbondonment.Value = .廃棄年月日
                End If
                P_ManifestoExistF.Value = .マニフェスト存在フラグ
                ' Only "" is tested here, but in VB a Nothing string also compares equal to "", so
                ' Nothing also yields NULL.
                If .マニフェストNo = "" Then
                    P_ManifestoNo.Value = DBNull.Value
                Else
                    P_ManifestoNo.Value = .マニフェストNo
                End If
                P_MainteContract.Value = .年間保守契約有無
                P_MoneyOfMainte.Value = .年間保守費用
                P_PeriodicCheckB.Value = .nヶ月毎点検
                P_OperationTime.Value = .現運転時間
                ' @TimeCode is sent as 0 for every device.
                P_TimeCode.Value = 0
                P_PeriodicCheckA.Value = .n時間運転毎点検
                P_LastCheckA.Value = .前回点検時運転時間
                P_AssetCode.Value = .資産区分コード
                P_Life.Value = .耐用年数
                ' A rental limit is sent only when the asset class is レンタル品. For any other class,
                ' the device's レンタル期限 is ignored and NULL is sent.
                If .資産区分コード = enm資産区分.レンタル品 Then
                    P_DateOfRentalLimit.Value = .レンタル期限
                Else
                    P_DateOfRentalLimit.Value = DBNull.Value
                End If
                P_StatusCode.Value = .ステータス
                P_MakerMaintenancing.Value = .メーカ修理中フラグ
                P_DateOfStatusStart.Value = .ステータス開始日
                ' Now reads the client machine's clock, so the registration time follows the
                ' workstation, not the database server, and is set fresh on every save, including
                ' updates.
                P_DateOfRegistration.Value = Now   '登録日時[システム日付] 
                P_UserCode.Value = .登録者ユーザコード
                If .備考 = "" Then
                    P_Memo.Value = DBNull.Value
                Else
                    P_Memo.Value = .備考
                End If
                ' Negative values such as -1 become NULL.
                If .施設コード >= 0 Then '「0」はNULLではなく、登録が可能な施設コード
                    P_FacilityCode.Value = .施設コード
                Else
                    P_FacilityCode.Value = DBNull.Value
                End If
                If .メンテナンス担当者コード >= 0 Then '「0」はNULLではなく、登録が可能なuserコード
                    P_MaintenanceUserCode.Value = .メンテナンス担当者コード
                Else
                    P_MaintenanceUserCode.Value = DBNull.Value
                End If
            End With

            With cmd
                ' IsAddNew chooses the procedure, but both procedures receive the identical
                ' parameter set, so any parameter added here must also be declared by both
                ' procedures or SQL Server rejects the call.
                If pEquip.IsAddNew = True Then
                    .CommandText = "SP_AddNew_Equipment"  ' 実行するストアド名を指定
                Else
                    .CommandText = "SP_Update_Equipment"  ' 実行するストアド名を指定
                End If
                .CommandType = CommandType.StoredProcedure    ' コマンドタイプをストアドにする

                ' When a global transaction is active, the command must be enlisted in it:
                ' SqlClient refuses to execute a command on a connection that has a pending local
                ' transaction unless Transaction is set.
                If IsNothing(GdbTX) = False Then
                    .Transaction = GdbTX  '処理にトランザクションをセット
                End If

                'パラメータを追加
                .Parameters.Add(P_RETVAL)
                ' With CommandType.StoredProcedure, SqlClient matches parameters to the procedure
                ' by name. Apart from @RetVal at index 0, their order here does not matter, which
                ' is why @DateOfRentalLimit can be added last.
                .Parameters.Add(P_EquipCode)
                .Parameters.Add(P_EquipPict)
                .Parameters.Add(P_EquipName)
                .Parameters.Add(P_MakerCode)
                .Parameters.Add(P_SupplierCode)
                .Parameters.Add(P_CategoryCode)
                .Parameters.Add(P_CategoryCodeSub1)
                .Parameters.Add(P_CategoryCodeSub2)
                .Parameters.Add(P_ModelCode)
                .Parameters.Add(P_SeqNo)
                .Parameters.Add(P_LotNo)
                .Parameters.Add(P_ParentCode)
                .Parameters.Add(P_BihinNo)
                .Parameters.Add(P_SPD_CommodityCode)
                .Parameters.Add(P_JANCode)
                .Parameters.Add(P_ApprovalNo)
                .Parameters.Add(P_CatalogCode)
                .Parameters.Add(P_ArticleCode)
                .Parameters.Add(P_ManagementPost)
                .Parameters.Add(P_DispositionPost)
                .Parameters.Add(P_CurrentPost)
                .Parameters.Add(P_ClassDiv)
                .Parameters.Add(P_EXMainteDivCode)
                .Parameters.Add(P_Capacitance)
                .Parameters.Add(P_DateOfPurchase)
                .Parameters.Add(P_PurchasePrice)
                .Parameters.Add(P_FixedPrice)
                .Parameters.Add(P_Buyer)
                .Parameters.Add(P_RequestDocExistF)
                .Parameters.Add(P_DateOfRequest)
                .Parameters.Add(P_RequestNo)
                .Parameters.Add(P_ExRequestDocExistF)
                .Parameters.Add(P_DateOfExRequest)
                .Parameters.Add(P_ExRequestNo)
                .Parameters.Add(P_DateOfAbondonment)
                .Parameters.Add(P_ManifestoExistF)
                .Parameters.Add(P_ManifestoNo)
                .Parameters.Add(P_MainteContract)
                .Parameters.Add(P_MoneyOfMainte)
                .Parameters.Add(P_PeriodicCheckB)
                .Parameters.Add(P_OperationTime)
                .Parameters.Add(P_TimeCode)
                .Parameters.Add(P_PeriodicCheckA)
                .Parameters.Add(P_LastCheckA)
                .Parameters.Add(P_AssetCode)
                .Parameters.Add(P_Life)
                .Parameters.Add(P_StatusCode)
                .Parameters.Add(P_MakerMaintenancing)
                .Parameters.Add(P_DateOfStatusStart)
                .Parameters.Add(P_DateOfRegistration)
                .Parameters.Add(P_UserCode)
                .Parameters.Add(P_Memo)
                .Parameters.Add(P_FacilityCode)
                .Parameters.Add(P_MaintenanceUserCode)
                .Parameters.Add(P_DateOfRentalLimit)

                ' The shared GdbCONN is opened only when it is closed, and nothing in this
                ' function closes it again.
                .Connection = GdbCONN
                If .Connection.State = ConnectionState.Closed Then
                    .Connection.Open()
                End If

                ' ExecuteNonQuery returns the affected-row count, and the @RetVal output is
                ' populated only after execution completes.
                RowCnt = .ExecuteNonQuery()
                RetVal = CType(.Parameters(0).Value, Integer)
            End With
            ' Success needs both conditions: a return code of 0 and at least one reported row. For
            ' example, RetVal 0 with RowCnt 0 still ends in the error box and -1.
            If RetVal <> 0 Or RowCnt < 1 Then
                MessageBox.Show("データベースの更新処理が失敗しました。" + vbCrLf + "[データの新規追加]", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return -1  '2019/11/29
            End If

            ' A new device gets three follow-up writes in a fixed order: the category counter, the
            ' model counter, then the initial status. The first failure stops the remaining
            ' writes.
            If pEquip.IsAddNew = True Then
                'カテゴリマスタの更新処理
                RowCnt = ADO_IncrimentCategoryCurrentSeqNo(pEquip.カテゴリコード)
                ' The category helper signals failure with -1 or -2; any other value, including 0,
                ' is accepted.
                If RowCnt = -1 Or RowCnt = -2 Then
                    MessageBox.Show("データベースの更新処理が失敗しました。" + vbCrLf + "[カテゴリマスタの更新]", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return -1  '2019/11/29
                End If

                'モデルマスタの更新処理
                RowCnt = ADO_IncrimentModelCurrentSeqNo(CInt(pEquip.メーカーコード), pEquip.型式コード, pEquip.型式内連番)
                ' Only -1 counts as failure here. The helper receives the maker code as an
                ' Integer, together with the model code and the 型式内連番 that was just saved.
                If RowCnt = -1 Then
                    MessageBox.Show("データベースの更新処理が失敗しました。" + vbCrLf + "[型式マスタの更新]", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return -1  '2019/11/29
                End If

                ' Records a transition from the device's current ステータス to 待機中 at the current time.
                ' It is attributed to the logged-in user, carries the memo 機器の新規登録 and the
                ' device's management and deployment posts, and is filed under the status history.
                RowCnt = ADO_UpdateStatus(pEquip.管理No, pEquip.ステータス, enmステータス.待機中, Now, -1, -1, pEquip.管理部署コード, pEquip.管理部署名,
                                          pEquip.配備部署コード, pEquip.配備部署名, -1, "", LOGINInfo.UserCode, "機器の新規登録",
                                          enm履歴一覧.ステータス履歴, enmEvaluation.None)
                ' The pointer is reset before the result is tested, so it is normal whether or not
                ' the error box appears.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                ' A failed status update shows a message and returns -1, so the caller can roll back
                ' the device row and both counters.
                If RowCnt > 0 Then
                    'OKはRowCnt＝１
                Else
                    MessageBox.Show("ステータス情報の更新に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Return -1
                End If
            Else
                ' For an existing device, enmRentTransition decides the loan-history work; 変化なし
                ' writes nothing further and falls through to return 0.
                Select Case enmRentTransition
                    Case enm貸出記録の状態遷移.変化なし
                        ' 何もしない
                    Case enm貸出記録の状態遷移.貸出開始
                        '新規貸出処理
                        Dim rh As New Params_RentHistory
                        ' The new loan record copies identification, names, maker, supplier, posts
                        ' and status from pEquip. It takes its rent time from Now, has no expected
                        ' or actual return, and is marked as not returned.
                        With rh
                            .EquipCode = pEquip.管理No
                            .ParentCode = ""                             '親管理№は「なし」
                            .SPD_CommodityCode = ""                      'SPD商品コードは「なし」
                            .BihinNo = pEquip.院内備品番号
                            .EquipName = pEquip.機器名称
                            .CategoryCode = pEquip.カテゴリコード
                            .CategoryName = pEquip.カテゴリ名
                            .ModelCode = CStr(pEquip.型式コード)
                            .Model = pEquip.型式
                            .SeqNo = pEquip.型式内連番
                            .LotNo = pEquip.製造No
                            .SupplierCode = pEquip.仕入先コード
                            .SupplierName = pEquip.仕入先名
                            .SupplierKana = ""                           '仕入先かな名称は「なし」
                            .MakerCode = pEquip.メーカーコード
                            .MakerName = pEquip.メーカー名
                            .MakerKana = ""                              'メーカーかな名称は「なし」
                            .ManagementPostCode = pEquip.管理部署コード
                            .ManagementPostName = pEquip.管理部署名
                            .DispositionPostCode = CStr(pEquip.配備部署コード)
                            .DispositionPostName = pEquip.配備部署名
                            .StatusCode = pEquip.ステータス
                            ' The status name is resolved from the code through CMN_GetStatusName,
                            ' so the record carries both the code and the name.
                            .StatusName = CMN_GetStatusName(pEquip.ステータス)
                            .DateOfRent = Now
                            .DateOfReturnExp = Nothing                     '返却予定日は「なし」
                            .DateOfReturn = Nothing                        '返却日時は「なし」
                            .ReturnedFlag = False                        '返却済フラグは「OFF(返却無し)」
                            .UserCode = LOGINInfo.UserCode
                            .UserName = LOGINInfo.UserName
                            .Memo = "新規貸出"
                        End With
                        ' A failed loan record returns -1.
                        RowCnt = ADO_AddNewHistory(rh, enm履歴一覧.貸出履歴)
                        If RowCnt = -1 Then Return -1

                    Case enm貸出記録の状態遷移.貸出終了,
                         enm貸出記録の状態遷移.貸出終了及び貸出開始
                        ' Both ending cases first need the latest loan record id, and -1 means
                        ' none exists. Exit Select then skips the close and, for 貸出終了及び貸出開始, the
                        ' new start as well, so the call returns 0 without writing any history.
                        Dim RentHistoryID As Long = ADO_GetLastRentHistoryID(pEquip.管理No)
                        If RentHistoryID = -1 Then
                            '貸出履歴が存在しない場合
                            Exit Select
                        End If

                        Dim rh As New Params_RentHistory
                        ' The closing update sets only the code, deployment post, return time Now,
                        ' returned flag on and an empty memo; every other field of rh keeps its
                        ' default.
                        With rh
                            .EquipCode = pEquip.管理No          '管理№
                            .DispositionPostCode = CStr(pEquip.配備部署コード)
                            .DateOfReturn = Now                 '返却日時
                            .ReturnedFlag = True                'ReturndFlag 返却済フラグは「ON(返却済み)」
                            .Memo = ""                          'メモは「なし」
                        End With
                        ' The update targets the row by RentHistoryID. A -1 result ends the call
                        ' before the reset branch below, so a new start record is never added
                        ' after a failed close.
                        RowCnt = ADO_UpdateHistory(RentHistoryID, rh, enm履歴一覧.貸出履歴)
                        If RowCnt = -1 Then Return -1

                        ' In the reset case, after the old record is closed, a fresh open record
                        ' is added with the same fields as a new loan. Both steps read Now
                        ' separately, so the close time and the new rent time may differ slightly.
                        If enmRentTransition = enm貸出記録の状態遷移.貸出終了及び貸出開始 Then
                            'リセットの場合は「貸出終了」の後に「貸出開始」が追加される
                            Dim rh1 As New Params_RentHistory
                            With rh1
                                .EquipCode = pEquip.管理No
                                .ParentCode = ""                             '親管理№は「なし」
                                .SPD_CommodityCode = ""                      'SPD商品コードは「なし」
                                .BihinNo = pEquip.院内備品番号
                                .EquipName = pEquip.機器名称
                                .CategoryCode = pEquip.カテゴリコード
                                .CategoryName = pEquip.カテゴリ名
                                .ModelCode = CStr(pEquip.型式コード)
                                .Model = pEquip.型式
                                .SeqNo = pEquip.型式内連番
                                .LotNo = pEquip.製造No
                                .SupplierCode = pEquip.仕入先コード
                                .SupplierName = pEquip.仕入先名
                                .SupplierKana = ""                           '仕入先かな名称は「なし」
                                .MakerCode = pEquip.メーカーコード
                                .MakerName = pEquip.メーカー名
                                .MakerKana = ""                              'メーカーかな名称は「なし」
                                .ManagementPostCode = pEquip.管理部署コード
                                .ManagementPostName = pEquip.管理部署名
                                .DispositionPostCode = CStr(pEquip.配備部署コード)
                                .DispositionPostName = pEquip.配備部署名
                                .StatusCode = pEquip.ステータス
                                .StatusName = CMN_GetStatusName(pEquip.ステータス)
                                .DateOfRent = Now
                                .DateOfReturnExp = Nothing                     '返却予定日は「なし」
                                .DateOfReturn = Nothing                        '返却日時は「なし」
                                .ReturnedFlag = False                        '返却済フラグは「OFF(返却無し)」
                                .UserCode = LOGINInfo.UserCode
                                .UserName = LOGINInfo.UserName
                                .Memo = "貸出終了及び貸出開始"
                            End With
                            '貸出開始の履歴を追加
                            RowCnt = ADO_AddNewHistory(rh1, enm履歴一覧.貸出履歴)
                            If RowCnt = -1 Then Return -1
                        End If

                End Select

            End If

            ' 0 means the device row and the later history steps were written.
            Return 0
        Catch ex As SqlException
            ' Both handlers log the method name, the VB Err number and description (filled from
            ' the caught exception) and the stack trace, then return -1 without a message box,
            ' unlike the result checks above.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err().Number, Err.Description, ex.StackTrace)
            Return -1  '2019/11/29
        Catch ex As Exception
            ' This general handler also covers conversion errors raised while filling parameters,
            ' such as CDate on a bad purchase date or a property value that cannot be cast.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err().Number, Err.Description, ex.StackTrace)
            Return -1  '2019/11/29
        Finally
            ' Only the local reference is cleared: the command is not disposed here, and the
            ' shared connection stays open.
            cmd = Nothing
        End Try
    End Function

#End Region

End Module
