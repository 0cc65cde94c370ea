' Writes history records, loads master lists into combo boxes and list boxes, and inserts maker
' and model rows, all through the shared connection GdbCONN. Every method except the model insert
' opens that connection if it is not already open, and none of them closes it. Failures inside
' each Try are logged with Err_AppendLogFile or shown in a message box, then reported as a
' sentinel return value (-1, or -2 for the standby update) instead of being rethrown. The daily
' check insert first loads the equipment into an MEMachine through ADO_GetData2Class and takes the
' next ID from ADO_GetLastDailyCheckID. The maker and model inserts walk a DataTable, insert only
' rows whose 新規 column is True, and attach each command to the shared transaction GdbTX.
Imports System.Data.SqlClient
Imports MEisterDataImport.M_Definition

Partial Module M_ADO

    ''' <summary>
    ''' 貸出情報の更新（貸出クラスのデータからlogベースのテーブルへレコード）
    ''' </summary>
    ''' <param name="pID"></param>
    ''' <param name="pParams">パラメータ クラス</param>
    ''' <param name="HistoryType">履歴一覧の区分</param>
    ''' <returns>成功=0/失敗=-1</returns>
    ''' <remarks>パラメータ クラスの型 優先度で記述</remarks>
    Public Function ADO_UpdateHistory(ByVal pID As Object, ByVal pParams As Object, ByVal HistoryType As M_Definition.enm履歴一覧) As Integer

        Dim cMD As SqlCommand
        Dim MySQL As String

        'コマンドオブジェクトを用意
        cMD = New SqlCommand

        'データベースをオープン（初回記録時）
        If Not (GdbCONN.State = ConnectionState.Open) Then GdbCONN.Open()

        ' Only 貸出履歴 gives the command a procedure name and parameters. For any other HistoryType
        ' the command reaches ExecuteNonQuery with no CommandText, which SqlClient rejects; the
        ' generic handler then logs it, shows the message and returns -1. The connection is opened
        ' above, outside the Try, so a failed Open reaches the caller as an exception.
        Select Case HistoryType
            Case M_Definition.enm履歴一覧.貸出履歴

                Dim pd As New Params_RentHistory

                'パラメータ
                Dim pHistoryOnlyUpdate As New SqlParameter("@IsHistoryOnly", SqlDbType.Bit, 2, 1)
                Dim pRentID As New SqlParameter("@RentID", SqlDbType.Int, 8, 1)
                Dim pEquipCode As New SqlParameter("@EquipCode", SqlDbType.VarChar, 17, 1)
                Dim pDispositionPostCode As New SqlParameter("@DispositionPostCode", SqlDbType.SmallInt, 16, 1)
                Dim pDispositionPostName As New SqlParameter("@DispositionPostName", SqlDbType.NVarChar, 40, 1)
                Dim pDateOfRent As New SqlParameter("@DateOfRent", SqlDbType.DateTime, 4, 1)
                Dim pDateOfReturnExp As New SqlParameter("@DateOfReturnExp", SqlDbType.DateTime, 4, 1)
                Dim pDateOfReturn As New SqlParameter("@DateOfReturn", SqlDbType.DateTime, 4, 1)
                Dim pReturnedFlag As New SqlParameter("@ReturnedFlag", SqlDbType.Bit, 2, 1)
                Dim pUserCode As New SqlParameter("@UserCode", SqlDbType.SmallInt, 16, 1)
                Dim pUserName As New SqlParameter("@UserName", SqlDbType.NVarChar, 50, 1)
                Dim pMemo As New SqlParameter("@Memo", SqlDbType.NVarChar, 256, 1)
                Dim pUserCode_Return As New SqlParameter("@UserCode_Return", SqlDbType.SmallInt, 16, 1)
                Dim pUserName_Return As New SqlParameter("@UserName_Return", SqlDbType.NVarChar, 50, 1)
                Dim pDiseaseCode As New SqlParameter("@DiseaseCode", SqlDbType.SmallInt, 16, 1)
                Dim pDiseaseName As New SqlParameter("@DiseaseName", SqlDbType.NVarChar, 256, 1)

                ' This cast also runs before the Try, so a pParams that is not a
                ' Params_RentHistory raises InvalidCastException to the caller instead of
                ' returning -1. The instance created above is discarded here.
                pd = CType(pParams, Params_RentHistory)

                ' A stored procedure is called with CommandType.StoredProcedure, which is set in
                ' the Try below. SqlClient binds its parameters by name, so each "@..." name must
                ' match a parameter of SP_Update_RentHistory.
                MySQL = "SP_Update_RentHistory"

                'パラメータクラスからパラメータへ値をセット
                With pd
                    pHistoryOnlyUpdate.Value = .HistoryOnlyUpdate
                    ' The rent ID comes from pID, not from the parameter class, so the same
                    ' history object can be written under whichever ID the caller passes.
                    pRentID.Value = pID 'IDは引数から
                    pEquipCode.Value = .EquipCode
                    pDispositionPostCode.Value = .DispositionPostCode
                    pDispositionPostName.Value = .DispositionPostName
                    pDateOfRent.Value = .DateOfRent
                    ' Date.MinValue marks an unset expected return date and is sent as NULL. SQL
                    ' Server's datetime type cannot hold year 1 in any case.
                    If .DateOfReturnExp = Date.MinValue Then
                        pDateOfReturnExp.Value = DBNull.Value
                    Else
                        pDateOfReturnExp.Value = .DateOfReturnExp
                    End If
                    ' An unset return date nulls the return user code and name as well, whatever
                    ' the class holds for them. A rent that is not yet returned therefore never
                    ' stores a return user.
                    If .DateOfReturn = Date.MinValue Then
                        pDateOfReturn.Value = DBNull.Value
                        pUserCode_Return.Value = DBNull.Value
                        pUserName_Return.Value = DBNull.Value
                    Else
                        pDateOfReturn.Value = .DateOfReturn
                        pUserCode_Return.Value = .UserCode_Return
                        pUserName_Return.Value = .UserName_Return
                    End If
                    pReturnedFlag.Value = .ReturnedFlag
                    pUserCode.Value = .UserCode
                    pUserName.Value = .UserName
                    pMemo.Value = .Memo
                    ' A DiseaseCode of -1 means no disease and sends NULL for both the code and
                    ' the name. Any other value, including 0, is passed through with its name.
                    If .DiseaseCode = -1 Then
                        pDiseaseCode.Value = DBNull.Value
                        pDiseaseName.Value = DBNull.Value
                    Else
                        pDiseaseCode.Value = .DiseaseCode
                        pDiseaseName.Value = .DiseaseName
                    End If
                End With

                With cMD
                    .CommandText = MySQL
                    .Parameters.Add(pHistoryOnlyUpdate)
                    .Parameters.Add(pRentID)
                    .Parameters.Add(pEquipCode)
                    .Parameters.Add(pDispositionPostCode)
                    .Parameters.Add(pDispositionPostName)
                    .Parameters.Add(pDateOfRent)
                    .Parameters.Add(pDateOfReturnExp)
                    .Parameters.Add(pDateOfReturn)
                    .Parameters.Add(pReturnedFlag)
                    .Parameters.Add(pUserCode)
                    .Parameters.Add(pUserName)
                    .Parameters.Add(pMemo)
                    .Parameters.Add(pUserCode_Return)
                    .Parameters.Add(pUserName_Return)
                    .Parameters.Add(pDiseaseCode)
                    .Parameters.Add(pDiseaseName)
                End With

            Case Else
        End Select

        Try
            'コマンドオブジェクトにコマンドオブジェクトを設定
            With cMD
                .CommandType = CommandType.StoredProcedure
                .Connection = GdbCONN

                'SQL実行
                ADO_UpdateHistory = .ExecuteNonQuery
                .Dispose()
            End With

        Catch cSQLExcept As SqlException
            ' Inside a VB Catch, Err.Number and Err.Description are filled from the caught
            ' exception, so the log gets this failure's details together with its stack trace.
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cSQLExcept.StackTrace)
            MessageBox.Show("データベースの更新処理が失敗しました。", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ADO_UpdateHistory = -1
        Catch cException As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cException.StackTrace)
            MessageBox.Show("データベースの更新処理が失敗しました。", "処理の終了", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ADO_UpdateHistory = -1
        Finally
            If Not IsNothing(cMD) Then
                'SqlCommand オブジェクトを破棄
                cMD.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' データベースからマスタの一覧を取得し、コントロール パネルに表示する
    ''' </summary>
    ''' <param name="Pctrl">対象のコントロール</param>
    ''' <param name="Table">検索するテーブル</param>
    ''' <param name="AllowAll">全て選択肢を設ける場合にはTrue（-100, <全て>）type Boolean(n)</param>
    ''' <param name="ConfirmCancel">キャンセル無し選択肢を設ける場合にはTrue（-99, (選択してください)）type Boolean(n)</param>
    ''' <param name="AllowNone">未選択を選べるようにする場合 True(-1 *未選択*)  type Boolean(n)</param>
    ''' <returns>成功=該当レコード数(1以上)／失敗=0, Otherwise-1</returns>
    ''' <remarks>コンボボックスやリストボックスへガイダンス付きで表示</remarks>
    Public Function ADO_GetMaster2Combo(ByRef Pctrl As Control _
                                 , ByVal Table As M_Definition.マスタテーブル _
                                 , Optional ByVal AllowAll As Boolean = False _
                                 , Optional ByVal ConfirmCancel As Boolean = False _
                                 , Optional ByVal AllowNone As Boolean = False _
                                 , Optional ByVal MakerCode As Long = -1 _
                                 , Optional ByVal SubCategory As Boolean = True _
                                 , Optional ByVal IncludeRentUser As Boolean = False _
                                 , Optional ByVal AllAfterAll As Boolean = False _
                                 , Optional ByVal ShowAllSubCategory As Boolean = False) As Integer

        Dim MySQL As String = ""
        Dim MyDA As SqlDataAdapter
        Dim MyDS As New DataSet
        Dim Rec As Integer = 0

        Try
            ' Each query returns the code as column 0 and the display name as column 1. The
            ' binding at the end uses those two positions, so any new case must keep that column
            ' order. Extra columns such as DummySort are fetched but never bound.
            Select Case Table
                Case マスタテーブル.M_部署
                    ' Automatic sorting puts the highest 表示順 first. The other branch sorts
                    ' ascending, with NULL replaced by Integer.MaxValue so that unordered posts
                    ' sink to the bottom. For example, 表示順 values 2, NULL and 1 come out as 1, 2,
                    ' then the NULL row (2147483647). Both branches list only posts of the
                    ' facility in GSelectedFacilityCode and skip code 0.
                    If POSTInfo.SortType = SortedBy.Automatic Then
                        MySQL = "SELECT [部署コード], 部署名" & " FROM QM_Post" &
                                " WHERE [部署コード] <> 0 AND [施設コード] = " & GSelectedFacilityCode.ToString &
                                 " ORDER BY 表示順 DESC, [部署コード]"
                    Else
                        'ソート順に従うケース
                        MySQL = "SELECT [部署コード], 部署名, ISNULL(表示順, " & Integer.MaxValue.ToString & ")" &
                           " AS DummySort" & " FROM QM_Post" &
                           " WHERE [部署コード] <> 0 AND [施設コード] = " & GSelectedFacilityCode.ToString &
                            " ORDER BY DummySort, [部署コード] "
                    End If

                Case マスタテーブル.M_施設
                    MySQL = "SELECT FacilityCode, FacilityName" _
                        & " FROM M_Facilities" _
                        & " ORDER BY FacilityCode"

                Case M_Definition.マスタテーブル.M_メーカ
                    MySQL = "SELECT [メーカコード], メーカ名 FROM QM_Maker WHERE [メーカコード] <> 0 ORDER BY 表示順 DESC, [カナメーカ名]"

                Case M_Definition.マスタテーブル.M_仕入先
                    MySQL = "SELECT [仕入先コード], 仕入先名 FROM QM_Supplier WHERE [仕入先コード] <> 0 ORDER BY [仕入先コード]"

                Case M_Definition.マスタテーブル.M_カテゴリ
                    ' SubCategory picks the rows whose CategoryCode starts with "s". When
                    ' SubCategory is False, the complementary set is used, and that set is always
                    ' sorted by SortOrder DESC regardless of POSTInfo.SortType.
                    If SubCategory Then
                        If POSTInfo.SortType = SortedBy.Automatic Then
                            MySQL = "SELECT CategoryCode, CategoryName" _
                                & " FROM M_Category" _
                                & " WHERE CategoryCode LIKE 's%'" _
                                & " ORDER BY SortOrder DESC, CategoryCode"
                        Else
                            'ソート順に従うケース
                            MySQL = "SELECT CategoryCode, CategoryName, ISNULL(SortOrder, " & Integer.MaxValue.ToString & ")" &
                               " AS DummySort" &
                               " FROM M_Category" &
                               " WHERE CategoryCode LIKE 's%'" &
                               " ORDER BY DummySort, CategoryCode"
                        End If
                    Else
                        MySQL = "SELECT CategoryCode, CategoryName" _
                           & " FROM M_Category" _
                           & " WHERE CategoryCode NOT LIKE 's%'" _
                           & " ORDER BY SortOrder DESC, CategoryCode"

                    End If

                ' Models are filtered by the MakerCode argument and returned in server order. With
                ' the default -1, the filter compares against -1.
                Case M_Definition.マスタテーブル.M_型式
                    MySQL = "SELECT ModelCode, Model" _
                        & " FROM QM_Model" _
                        & " WHERE MakerCode = " & MakerCode.ToString

                Case M_Definition.マスタテーブル.M_保守マスタ
                    MySQL = "SELECT MainteDivCode, CauseDivision" _
                        & " FROM M_MaintenanceDivision" _
                        & " ORDER BY MainteDivCode"

                Case M_Definition.マスタテーブル.M_定期点検マスタ
                    MySQL = "SELECT PeriodicCheckCode, PeriodicCheckName" _
                        & " FROM M_PeriodicCheck" _
                        & " ORDER BY PeriodicCheckCode"

                Case M_Definition.マスタテーブル.M_発生原因マスタ
                    MySQL = "SELECT CauseCode, CauseOfGeneration" _
                        & " FROM M_CauseOfGeneration" _
                        & " ORDER BY CauseCode"

                Case M_Definition.マスタテーブル.M_保守区分マスタ
                    MySQL = "SELECT MaintenanceCode, MaintenanceDivision" _
                        & " FROM M_Maintenance" _
                        & " ORDER BY MaintenanceCode"

                Case M_Definition.マスタテーブル.M_対応結果
                    MySQL = "SELECT CheckCode, CheckResult" _
                        & " FROM M_CheckResult" _
                        & " ORDER BY CheckCode"

                Case M_Definition.マスタテーブル.M_廃棄理由マスタ
                    MySQL = "SELECT AbondonmentCode, AbondonmentReason" _
                        & " FROM M_AbondonmentReason" _
                        & " ORDER BY AbondonmentCode"

                Case M_Definition.マスタテーブル.M_ステータス
                    MySQL = "SELECT StatusCode, Status" _
                        & " FROM M_Status" _
                        & " ORDER BY StatusCode"

                Case M_Definition.マスタテーブル.M_準備区分マスタ
                    MySQL = "SELECT StandbyCode, StandbyDivision" _
                        & " FROM M_StandbyDivision" _
                        & " ORDER BY StandbyCode"

                Case M_Definition.マスタテーブル.M_クラス分類
                    MySQL = "SELECT ClassDivCode, ClassDivName" _
                        & " FROM M_ClassDiv" _
                        & " ORDER BY ClassDivCode"

                Case M_Definition.マスタテーブル.M_特定保守区分マスタ
                    MySQL = "SELECT ExMainteDivCode, ExMainteDivision" _
                        & " FROM M_ExMaintenanceDivision" _
                        & " ORDER BY ExMainteDivCode"

                Case M_Definition.マスタテーブル.M_資産区分
                    MySQL = "SELECT AssetCode, AssetName" _
                        & " FROM M_Asset" _
                        & " ORDER BY AssetCode"

                Case M_Definition.マスタテーブル.M_ユーザマスタ
                    '貸出エンジンからコールされるケース
                    If IncludeRentUser Then ' 貸出ユーザーも含める
                        MySQL = "SELECT UserCode, UserName " _
                            & "FROM M_User " _
                            & "ORDER BY UserCode"
                    Else
                        MySQL = "SELECT UserCode, UserName" _
                            & " FROM M_User" _
                            & " WHERE AuthorityCode <> 999" _
                            & " ORDER BY UserCode"
                    End If
                Case M_Definition.マスタテーブル.テーブル一覧
                    MySQL = "SELECT TableID, Explanation" _
                        & " FROM MM_TableList" _
                        & " WHERE MasterMainte = 1" _
                        & " ORDER BY TableID"

                Case M_Definition.マスタテーブル.M_修理区分
                    MySQL = "SELECT RepairDivisionCode, RepairDivisionName" _
                        & " FROM M_RepairDivision" _
                        & " ORDER BY RepairDivisionCode"

                Case M_Definition.マスタテーブル.M_診療科マスタ
                    MySQL = "SELECT DepartmentCode, DepartmentName" _
                        & " FROM M_Department" _
                        & " ORDER BY DepartmentCode"

                Case M_Definition.マスタテーブル.M_品目分類マスタ
                    MySQL = "SELECT ArticleCode, ArticleClass" _
                        & " FROM M_ArticleClass" _
                        & " ORDER BY ArticleCode"

                Case M_Definition.マスタテーブル.M_権限マスタ
                    MySQL = "SELECT AuthorityCode, Authority" _
                        & " FROM M_Authority" _
                        & " ORDER BY AuthorityCode"

                Case M_Definition.マスタテーブル.M_定期点検間隔区分マスタ
                    MySQL = "SELECT MemoID, MemoDivision" _
                        & " FROM M_PeriodicCheckIntervalMemo" _
                        & " ORDER BY MemoID"

                Case M_Definition.マスタテーブル.M_病名マスタ
                    MySQL = "SELECT DiseaseCode, DiseaseName" _
                        & " FROM M_Disease" _
                        & " ORDER BY DiseaseCode"

                ' A table value with no case returns -1 before the connection is touched, so the
                ' control is left unchanged.
                Case Else
                    Return -1
            End Select

            '-- データベースをオープン（初回記録時）
            If Not (GdbCONN.State = ConnectionState.Open) Then GdbCONN.Open()

            '-- 問い合わせ
            MyDA = New SqlDataAdapter(MySQL, GdbCONN)
            ' Fill creates the table "TEMP" from the query's schema even when no rows match, so
            ' the guidance rows below can still be added. In that case the control shows only
            ' those rows.
            MyDA.Fill(MyDS, "TEMP")
            MyDA.Dispose()

            '-- 全選択肢を設ける場合には）
            If AllowAll And Not AllAfterAll Then
                'すべて選択追加
                Dim MyRow As DataRow = MyDS.Tables("TEMP").NewRow
                '-100, <全て>
                MyRow.Item(0) = SELECTVAL_ALL
                MyRow.Item(1) = "<全て>"
                ' Each guidance row below is inserted at position 0, so the row added last appears
                ' first. With AllowAll, ConfirmCancel left False and AllowNone all set, the list
                ' reads *未選択*, (選択してください), <全て>, then the data rows.
                MyDS.Tables("TEMP").Rows.InsertAt(MyRow, 0)
            End If

            '-- キャンセルを設ける場合には）
            If Not ConfirmCancel Then '090813 マスタ維持時など（触らないケース)
                'キャンセルオプション(条件付き)追加
                Dim MyRow2 As DataRow = MyDS.Tables("TEMP").NewRow
                '-99, (選択してください)
                MyRow2.Item(0) = SELECTVAL_CONFIRM
                MyRow2.Item(1) = "(選択してください)"
                MyDS.Tables("TEMP").Rows.InsertAt(MyRow2, 0)
            End If

            If AllowNone Then
                'ブランクオプションの追加
                Dim MyRow3 As DataRow = MyDS.Tables("TEMP").NewRow
                '-1, *未選択*
                MyRow3.Item(0) = SELECTVAL_None
                MyRow3.Item(1) = "*未選択*"
                MyDS.Tables("TEMP").Rows.InsertAt(MyRow3, 0)
            End If

            If AllowAll AndAlso AllAfterAll Then
                'すべて選択追加
                Dim MyRow As DataRow = MyDS.Tables("TEMP").NewRow
                '-100, <全て>
                MyRow.Item(0) = SELECTVAL_ALL
                MyRow.Item(1) = "<全て>"
                ' With AllAfterAll, <全て> is appended after the last data row instead of joining
                ' the rows at the top.
                MyDS.Tables("TEMP").Rows.InsertAt(MyRow, MyDS.Tables("TEMP").Rows.Count)
            End If

            If Table = マスタテーブル.M_カテゴリ AndAlso ShowAllSubCategory Then
                '全カテゴリ選択追加
                Dim MyRow As DataRow = MyDS.Tables("TEMP").NewRow
                '-999, <全カテゴリ>
                MyRow.Item(0) = "-999"
                MyRow.Item(1) = "<全カテゴリ>"
                ' <全カテゴリ> goes to index 1, right under whatever row is first. With the defaults
                ' that row is (選択してください), so the list starts (選択してください), <全カテゴリ>, then the
                ' categories. With no guidance rows, it lands below the first category.
                MyDS.Tables("TEMP").Rows.InsertAt(MyRow, 1)
            End If

            '-- 件数取得
            Rec = MyDS.Tables("TEMP").Rows.Count
            ' Rec includes the guidance rows. For example, 5 categories with the defaults and
            ' ShowAllSubCategory return 7. DataSource is cleared before Items.Clear because a
            ' bound list's items cannot be cleared directly. The table's DefaultView is then
            ' bound, with column 0 as the value and column 1 as the text. BeginUpdate/EndUpdate
            ' keep the control from repainting during the swap. Any control that is not a ComboBox
            ' or ListBox gets nothing bound, but the count is still returned.
            If TypeOf Pctrl Is ComboBox Then
                With DirectCast(Pctrl, ComboBox)
                    .BeginUpdate()
                    '-- リストコントロールのデータソースを設定する
                    .DataSource = Nothing
                    .Items.Clear()
                    .DataSource = MyDS.Tables("TEMP").DefaultView
                    '-- データメンバーとフィールドをマッピング
                    .ValueMember = MyDS.Tables("TEMP").Columns(0).ColumnName
                    .DisplayMember = MyDS.Tables("TEMP").Columns(1).ColumnName
                    .EndUpdate()
                    .Refresh()
                End With

            ElseIf TypeOf Pctrl Is ListBox Then
                With DirectCast(Pctrl, ListBox)
                    .BeginUpdate()
                    .DataSource = Nothing
                    .Items.Clear()
                    .DataSource = MyDS.Tables("TEMP").DefaultView
                    .ValueMember = MyDS.Tables("TEMP").Columns(0).ColumnName
                    .DisplayMember = MyDS.Tables("TEMP").Columns(1).ColumnName
                    .EndUpdate()
                    .Refresh()
                End With
            Else
                'nop
            End If

        Catch cSQLExcept As SqlException
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cSQLExcept.StackTrace)
            Return -1

        Catch cException As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cException.StackTrace)
            Return -1

        Finally
            ' Dropping the local references does not free the data. The bound control still holds
            ' the DefaultView.
            MyDS = Nothing
            MyDA = Nothing
        End Try

        ' Rec is the row count. Any exception has already returned -1, after it was logged.
        ADO_GetMaster2Combo = Rec

    End Function

    ''' <summary>
    ''' 日常点検履歴テーブルへレコードを追加
    ''' </summary>
    ''' <param name="EquipNo">機器No</param>
    ''' <returns>成功=発行された履歴ID／失敗=-1</returns>
    ''' <remarks></remarks>
    Public Function ADO_AddNewDailyCheckHistory(ByVal EquipNo As String, ByVal StandbyCode As Integer, ByVal DateOfCheck As Date, ByVal Memo As String, ByVal UserCode As Integer, ByVal Evaluation As M_Definition.enmEvaluation) As Long

        Dim c As SqlCommand
        Dim MySQL As String
        Dim intRet As Integer

        Dim vMachine As MEMachine = New MEMachine

        Dim HistoryID As Long

        Try
            'データベースをオープン（初回記録時）
            If Not (GdbCONN.State = ConnectionState.Open) Then GdbCONN.Open()

            '機種名取得
            intRet = ADO_GetData2Class(EquipNo, vMachine, M_Definition.クラス名.機器情報クラス, Nothing)
            ' A non-zero result from the equipment lookup means the machine could not be loaded.
            ' -1 is returned and nothing is inserted.
            If intRet <> 0 Then Return -1

            ' The new ID is the last daily check ID plus one. For example, a last ID of 120 gives
            ' 121, which is written into the row and returned.
            HistoryID = ADO_GetLastDailyCheckID() + 1

            'この機器の履歴リカバリ用SQL文
            MySQL = "INSERT INTO T_DailyCheck("
            ' The column list and the VALUES list are built in the same order, so a column added
            ' on one side must be added at the same position on the other.
            MySQL &= "HistoryID, "
            MySQL &= "EquipCode, "
            MySQL &= "StatusCode, "
            MySQL &= "StandbyCode, "
            MySQL &= "DateOfCheck, "
            MySQL &= "ManagementPostCode, "
            MySQL &= "DispositionPostCode, "

            '共通カラム追加
            MySQL &= "DateOfRegistration, "
            MySQL &= "DateOfModify, "
            MySQL &= "UserCode, "
            MySQL &= "Memo, "
            MySQL &= "Evaluation)"
            MySQL &= " VALUES("
            '履歴ID
            MySQL &= HistoryID.ToString & ", "
            '機器No
            MySQL &= "@EquipNo, "
            'ステータス
            MySQL &= CStr(vMachine.ステータス) & ", "
            '準備区分
            MySQL &= StandbyCode.ToString & ", "
            '点検日(DateOfCheck)
            MySQL &= "'" & Format(DateOfCheck, "yyyy/MM/dd HH:mm:ss") & "', "
            '管理部署(ManagementPostCode)
            MySQL &= vMachine.管理部署コード.ToString & ", "
            '配備部署(DispositionPostCode)
            MySQL &= vMachine.配備部署コード.ToString & ", "
            'DateOfRegistration (登録日時)
            MySQL &= "'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "', "
            'DateOfModify (更新日時)
            MySQL &= "null, "
            'UserCode (実行者コード)
            MySQL &= UserCode.ToString & ", "
            'Memo (メモ)
            MySQL &= "@Memo, "
            'Evaluation
            MySQL &= CStr(Evaluation).ToString & ""
            ' Status and both post codes come from the loaded MEMachine. Both dates are sent as
            ' "yyyy/MM/dd HH:mm:ss" text literals, and DateOfModify starts as NULL. CStr on the
            ' enum yields its numeric value, so Evaluation stores a number.
            MySQL &= ")"

            c = New SqlCommand
            c.Connection = GdbCONN
            c.CommandType = CommandType.Text
            c.CommandText = MySQL
            ' A Nothing equipment number or memo becomes an empty string, so those columns receive
            ' '' rather than NULL.
            c.Parameters.AddWithValue("@EquipNo", If(EquipNo, ""))
            c.Parameters.AddWithValue("@Memo", If(Memo, ""))
            '履歴テーブルへ追加 
            c.ExecuteNonQuery()

            ' The generated ID is returned once ExecuteNonQuery completes, without checking the
            ' affected row count. Any exception skips this and returns -1.
            Return HistoryID

        Catch cSQLExcept As SqlException
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cSQLExcept.StackTrace)
            Return -1

        Catch cException As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cException.StackTrace)
            Return -1

        Finally
            ' c is assigned only after the lookup succeeds, so the check guards the early-return
            ' and failure paths where no command was built.
            If Not IsNothing(c) Then
                c.Dispose()
                c = Nothing
            End If

            vMachine = Nothing
        End Try

    End Function

    ''' <summary>
    ''' ステータス履歴テーブルの特定レコードの準備区分、ユーザーコード、メモを上書き
    ''' </summary>
    ''' <param name="HistoryID">ステータスID</param>
    ''' <param name="StandbyCode">代表ステータスコード</param>
    ''' <param name="UserCode">ユーザーID</param>
    ''' <param name="Memo">メモ</param>
    ''' <returns>成功=更新件数／失敗=-2</returns>
    ''' <remarks>外部より特定レコードの内容を上書きするためのFunction</remarks>
    Public Function ADO_UpdateStandbyHistory(ByVal HistoryID As Long _
        , ByVal StandbyCode As Integer _
        , ByVal UserCode As Integer _
        , ByVal Memo As String _
        , ByVal DailyCheckID As Long) As Integer

        Dim MySQL As String
        Dim cMD As SqlCommand

        Try
            'データベースをオープン（初回記録時）
            If Not (GdbCONN.State = ConnectionState.Open) Then GdbCONN.Open()

            'ステータス履歴テーブル更新
            MySQL = "UPDATE T_StatusHistory "
            ' The numeric values are concatenated into the text, while the memo goes through
            ' @Memo. For example, HistoryID 57, StandbyCode 3, UserCode 12 and DailyCheckID 121
            ' give "UPDATE T_StatusHistory  SET StandbyCode = 3, UserCode = 12, Memo = @Memo,
            ' DailyCheckID = 121 WHERE HistoryID = 57".
            MySQL &= " SET StandbyCode = " & StandbyCode.ToString
            MySQL &= ", UserCode = " & UserCode.ToString
            ' The trailing comma here separates Memo from DailyCheckID on the next line, so it
            ' must stay if the line is edited.
            MySQL &= ", Memo = @Memo, "
            MySQL &= "DailyCheckID = " & DailyCheckID.ToString
            MySQL &= " WHERE HistoryID = " & HistoryID.ToString

            cMD = New SqlCommand
            cMD.Connection = GdbCONN
            cMD.CommandType = CommandType.Text
            cMD.CommandText = MySQL
            ' A Nothing memo is stored as an empty string.
            cMD.Parameters.AddWithValue("@Memo", If(Memo, ""))
            'ステータス履歴テーブルを更新
            Return cMD.ExecuteNonQuery()

        Catch cSQLExcept As SqlException
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cSQLExcept.StackTrace)
            Return -2

        Catch cException As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, cException.StackTrace)
            Return -2

        Finally
            If Not IsNothing(cMD) Then
                'SqlCommand オブジェクトを破棄
                cMD.Dispose()
                cMD = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' 機器マスタに新規データを追加
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ADO_AddNew_M_Equipment(dt As DataTable) As Integer

        Dim MySQL As String
        Dim cMD As SqlCommand

        Try
            MySQL = "INSERT INTO M_Equipment "

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' メーカーマスタに新規メーカーを追加
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ADO_AddNew_M_Maker(dt As DataTable) As Integer

        Dim MySQL As String
        Dim cMD As SqlCommand
        Dim i As Integer = 0

        Try
            'データベースをオープン（初回記録時）
            If Not (GdbCONN.State = ConnectionState.Open) Then GdbCONN.Open()

            ' Every row is visited, but only rows whose 新規 column is True are inserted. For
            ' example, 5 rows with 2 flagged produce two inserts and a return value of 2.
            For v As Integer = 0 To dt.Rows.Count - 1 Step 1

                If dt.Rows.Item(v).Item("新規") = True Then

                    MySQL = "INSERT INTO M_Maker ("
                    MySQL &= "MakerCode, MakerName, MakerKana, SortOrder "
                    MySQL &= ") VALUES ( "
                    MySQL &= "@MakerCode, "
                    MySQL &= "@MakerName, "
                    MySQL &= "@MakerKana, "
                    MySQL &= "0"
                    MySQL &= ")"

                    'コマンドオブジェクトでSQL実行
                    cMD = New SqlCommand
                    With cMD
                        .CommandType = CommandType.Text
                        .CommandText = MySQL
                        .Parameters.AddWithValue("@MakerCode", dt.Rows.Item(v).Item("メーカコード"))
                        .Parameters.AddWithValue("@MakerName", dt.Rows.Item(v).Item("メーカ名"))
                        ' The kana column is derived from the maker name: StrConv converts
                        ' hiragana to katakana, then makes it half-width. For example, "ふじ"
                        ' becomes "ﾌｼﾞ". Every new maker gets SortOrder 0.
                        .Parameters.AddWithValue("@MakerKana", StrConv(StrConv(dt.Rows.Item(v).Item("メーカ名"), VbStrConv.Katakana), VbStrConv.Narrow))

                        .Connection = GdbCONN
                        ' Each insert joins the shared transaction GdbTX. On a failure, the rows
                        ' already inserted stay in that transaction, and only the count is lost in
                        ' the -1 return.
                        .Transaction = GdbTX

                        '挿入実行
                        .ExecuteNonQuery()
                    End With
                    cMD.Dispose()
                    i += 1
                End If
            Next
            Return i

        Catch ex As Exception
            ' Unlike the history methods, this shows the exception text and stack trace to the
            ' user instead of writing them to the log file.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Finally
            If Not IsNothing(cMD) Then cMD.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' 型式マスタに新規型式を追加
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ADO_AddNew_M_Model(dt As DataTable) As Integer

        Dim MySQL As String
        Dim cMD As SqlCommand
        Dim i As Integer = 0

        Try

            ' Unlike the maker insert, this does not open GdbCONN, so the connection must already
            ' be open when it is called. Only rows whose 新規 column is True are inserted, and i
            ' counts them.
            For v As Integer = 0 To dt.Rows.Count - 1 Step 1

                If dt.Rows.Item(v).Item("新規") = True Then

                    MySQL = "INSERT INTO M_Model ("
                    MySQL &= "MakerCode, ModelCode, Model, CurrentSeqNo, CheckAfterReturn "
                    MySQL &= ") VALUES ( "
                    MySQL &= "@MakerCode,@ModelCode, "
                    MySQL &= "@Model, "
                    ' Each new model starts with CurrentSeqNo 0 and CheckAfterReturn 0. The maker,
                    ' model code and model name come from the row's メーカコード, 型式コード and 型式名 columns.
                    MySQL &= "0, 0"

                    MySQL &= ")"

                    'コマンドオブジェクトでSQL実行
                    cMD = New SqlCommand
                    With cMD
                        .CommandType = CommandType.Text
                        .CommandText = MySQL
                        .Parameters.AddWithValue("@MakerCode", dt.Rows.Item(v).Item("メーカコード"))
                        .Parameters.AddWithValue("@ModelCode", dt.Rows.Item(v).Item("型式コード"))
                        .Parameters.AddWithValue("@Model", dt.Rows.Item(v).Item("型式名"))

                        .Connection = GdbCONN
                        ' As with makers, every insert is attached to GdbTX. A failure part-way
                        ' returns -1 after the earlier rows have already been executed in that
                        ' transaction.
                        .Transaction = GdbTX

                        .ExecuteNonQuery()
                    End With
                    cMD.Dispose()
                    i += 1
                End If

            Next
            Return i

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        Finally
            If Not IsNothing(cMD) Then cMD.Dispose()
        End Try

    End Function

End Module
