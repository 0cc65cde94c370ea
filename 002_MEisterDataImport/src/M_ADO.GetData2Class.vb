' Looks up one database record by key for a chosen kind of class and copies its first row into the
' object passed in. A first Select picks the SQL for the kind, with the key always bound as @Key;
' the query runs on the shared connection GdbCONN, inside the caller's transaction when one is
' given. A second Select then maps columns to properties. The machine kind also runs a follow-up
' query for related department codes. The caller learns the outcome only through the return code
' and through what was placed in pClass.
Option Explicit On

Imports System.Data.SqlClient
Imports MEisterGlobalDefinitions
Imports MEisterGlobalDefinitions.CustomClass.Classes
Imports MEisterGlobalDefinitions.EnumDefinitions
Partial Module M_ADO

    ''' <summary>
    ''' pClass is ByRef because the machine and catalog kinds replace it with a new object, while
    ''' the alert kind fills the caller's existing object in place, so for that kind it must already
    ''' be a PeriodicCheckInfo. The interval kind also reads the caller's object before querying.
    ''' Results are 0 on success, -9 when the query returns no row, and -1 when the kind has no
    ''' mapping or anything throws.
    ''' </summary>
    Public Function ADO_GetData2Class(ByVal pKeyCode As Object, _
                                        ByRef pClass As Object, _
                                        ByVal pClassName As クラス名, _
                                        Optional ByVal tx As System.Data.SqlClient.SqlTransaction = Nothing) As Integer               'ADO_GetData2Class = 0:OK, <0:NG

        ' The result stays 0 unless no row is found, the class cannot be filled or an error occurs.
        ADO_GetData2Class = 0

        ' strSQL is reused for the machine kind's second query, so it holds different text at
        ' different points in the function.
        Dim strSQL As String = ""
        Dim mycmd As System.Data.SqlClient.SqlDataAdapter
        ' Only the first table's first row is read, so extra matching rows are ignored without any
        ' signal.
        Dim rs As New System.Data.DataSet


        Try
            Dim Count As Integer
            Dim UpperKey As Object

            ' Only string keys are checked for the prefix; keys of any other type pass through
            ' unchanged and are turned into text later, when the parameter is added.
            If TypeOf (pKeyCode) Is String Then
                ' Mid$ is 1-based, so for "@list_1234" the prefix test sees "@list_" and Mid$ from
                ' position 7 yields "1234". A string shorter than six characters simply fails the
                ' test and is used as is.
                If Mid$(CType(pKeyCode, String), 1, 6) = "@list_" Then
                    UpperKey = Mid$(CType(pKeyCode, String), 7)
                Else
                    UpperKey = pKeyCode
                End If
            Else
                UpperKey = pKeyCode
            End If

            ' Most kinds select every column from one table filtered by a single key column, so
            ' each column name read in the mapping below must exist in that table or view. Two
            ' kinds call stored procedures that take @Key instead.
            Select Case pClassName
                Case クラス名.機器情報クラス                'Add 2011/11/09
                    strSQL = "EXEC SP_SchEquipmentByEquipNo @Key"
                Case クラス名.定期点検アラートクラス        'Add 2011/11/09
                    strSQL = "EXEC SP_SchPeriodicCheckInfo @Key"
                Case クラス名.カタログクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Catalog"
                    strSQL = strSQL & " WHERE [カタログコード] = @Key"
                Case クラス名.保守クラス ' 管理コード --> Equips
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Equips"
                    strSQL = strSQL & " WHERE [管理コード] = @Key"
                Case クラス名.待機履歴クラス                '待機履歴番号 --> WaitHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_WaitHistory"
                    strSQL = strSQL & " WHERE HistoryID = @Key"
                Case クラス名.日常点検履歴クラス            '履歴ID       --> DailyCheck
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_DailyCheck"
                    strSQL = strSQL & " WHERE 履歴ID = @Key"
                Case クラス名.使用履歴クラス                '使用履歴ID   --> UseHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_UseHistory"
                    strSQL = strSQL & " WHERE HistoryID = @Key"
                Case クラス名.保守履歴クラス                '保守履歴ID   --> MaintenanceHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_MaintenanceHistory"
                    strSQL = strSQL & " WHERE 保守履歴ID = @Key"
                Case クラス名.定期点検履歴クラス                '保守履歴ID   --> PeriodicCheckHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_PeriodicCheck"
                    strSQL = strSQL & " WHERE 保守履歴ID = @Key"
                Case クラス名.定期点検新規登録クラス                '管理コード    --> Equips
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Equips"
                    strSQL = strSQL & " WHERE [管理コード] = @Key"
                Case クラス名.ステータスクラス              '管理コード    --> QM_Status
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Status"
                    strSQL = strSQL & " WHERE [管理コード] = @Key"
                Case クラス名.ステータス履歴クラス          '履歴ID    --> QT_StatusHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_StatusHistory"
                    strSQL = strSQL & " WHERE 履歴ID = @Key"
                Case クラス名.貸出履歴クラス                '貸出ID    --> QT_RentHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_RentHistory"
                    strSQL = strSQL & " WHERE 貸出ID = @Key"
                ' This kind filters on 管理コード rather than on 貸出ID, so its key is an equipment code
                ' even though it reads the rent history.
                Case クラス名.貸出履歴_貸出中クラス      '貸出ID    --> QT_RentHistory
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_RentHistory_StillRenting"
                    strSQL = strSQL & " WHERE 管理コード = @Key"
                Case クラス名.クラス分類クラス  '  Add 2012/10/30 Extension START
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM M_ClassDiv"
                    strSQL = strSQL & " WHERE ClassDivCode = @Key"
                Case クラス名.特定保守管理区分クラス  ' Add 2012/10/30 Extension START
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM M_EXMaintenanceDivision"
                    strSQL = strSQL & " WHERE EXMainteDivCode = @Key"
                Case クラス名.修理依頼伝票クラス    'Add 2013/05/28
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM Q_VoucherHistory"
                    strSQL = strSQL & " WHERE VoucherNo = @Key"
                Case クラス名.日報クラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM T_DailyReport"
                    strSQL = strSQL & " WHERE ReportID = @Key"
                Case クラス名.月報クラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM T_MonthlyReport"
                    strSQL = strSQL & " WHERE ReportID = @Key"
                Case クラス名.添付文書マスタクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM M_AttachedFileList"
                    strSQL = strSQL & " WHERE FileID = @Key"
                Case クラス名.メーカマスタクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Maker"
                    strSQL = strSQL & " WHERE メーカコード = @Key"
                Case クラス名.仕入先マスタクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_Supplier"
                    strSQL = strSQL & " WHERE 仕入先コード = @Key"
                Case クラス名.ユーザマスタクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QM_User"
                    strSQL = strSQL & " WHERE ユーザコード = @Key"
                Case クラス名.権限マスタクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM M_Authority"
                    strSQL = strSQL & " WHERE AuthorityCode = @Key"
                Case クラス名.定期点検間隔クラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM M_PeriodicCheckInterval"
                    ' This is the only query with two parameters. @EquipNo is taken from the
                    ' object the caller passes in, not from the key.
                    strSQL = strSQL & " WHERE EquipNo = @EquipNo AND MemoID = @Key"
                Case クラス名.メッセージクラス
                    strSQL = "SELECT *"
                    strSQL = strSQL & " FROM QT_MessageList"
                    strSQL = strSQL & " WHERE メッセージID = @Key"

            End Select


            ' GdbCONN is shared module state. It is opened here only if needed and is not closed
            ' by this function, so it stays open for later calls.
            If GdbCONN.State <> ConnectionState.Open Then		'接続されていない場合 
                GdbCONN.Open()		'接続 
            End If


            ' The SQL text for each kind is fixed, and the key reaches the database only as a
            ' parameter value.
            mycmd = New SqlDataAdapter(strSQL, GdbCONN)
            ' The key is always sent as a string, whatever its original type. Appending "" turns a
            ' Nothing result from CStr into an empty string, so the parameter always carries a
            ' value.
            mycmd.SelectCommand.Parameters.AddWithValue("@Key", CStr(UpperKey) & "")
            If pClassName = クラス名.定期点検間隔クラス Then
                ' DirectCast throws if pClass is not a PeriodicCheckInterval, and the Catch then
                ' turns that into -1.
                mycmd.SelectCommand.Parameters.AddWithValue("@EquipNo", DirectCast(pClass, PeriodicCheckInterval).管理No & "")
            End If
            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless the command is enlisted in it, so callers that hold a transaction must pass
            ' it in.
            If Not IsNothing(tx) Then									'Add 2012/09/13
                mycmd.SelectCommand.Transaction = tx	    				'Add 2012/09/13
            End If
            ' Fill leaves an already open connection open, which matches the shared-connection use
            ' above.
            mycmd.Fill(rs)
            mycmd.Dispose()

            ' For the stored-procedure kinds, only the first result set returned is examined.
            Count = rs.Tables(0).Rows.Count
            ' -9 marks a missing record.
            If Count < 1 Then
                ' This early return happens before pClass is touched, so on -9 the caller's object
                ' is unchanged.
                rs = Nothing
                Return -9
            End If


            ' "機器情報"クラスのSET
            Select Case pClassName
                Case クラス名.機器情報クラス                'Add 2011/11/09
                    ' The caller's reference is replaced by this new object before any field is
                    ' read. If a later conversion throws, pClass already points to a partly filled
                    ' MEMachine when -1 comes back.
                    pClass = New MEMachine()
                    With DirectCast(pClass, MEMachine)
                        .管理No = CStr(rs.Tables(0).Rows(0)("管理コード"))
                        .機器画像パス = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("機器画像パス"))
                        ' Fields read with plain CStr, CLng, CInt, CShort, CDbl, CBool or CDate
                        ' need a non-null column, because these conversions throw on DBNull and
                        ' send the call to the Catch.
                        .機器名称 = CStr(rs.Tables(0).Rows(0)("機器名称"))
                        .メーカーコード = CLng(rs.Tables(0).Rows(0)("メーカコード"))
                        .メーカー名 = CStr(rs.Tables(0).Rows(0)("メーカ名"))
                        .仕入先コード = CShort(rs.Tables(0).Rows(0)("仕入先コード"))
                        .仕入先名 = CStr(rs.Tables(0).Rows(0)("仕入先名"))
                        .カテゴリコード = CStr(rs.Tables(0).Rows(0)("カテゴリコード"))
                        .カテゴリ名 = CStr(rs.Tables(0).Rows(0)("カテゴリ名"))
                        .サブカテゴリコード1 = CStr(rs.Tables(0).Rows(0)("サブカテゴリコード1"))
                        .サブカテゴリ名1 = CStr(rs.Tables(0).Rows(0)("サブカテゴリ名1"))
                        If CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("サブカテゴリコード2")) = "" Then
                            ' An empty second sub-category is stored as the text "-1", not as an
                            ' empty string.
                            .サブカテゴリコード2 = (-1).ToString
                        Else
                            .サブカテゴリコード2 = CStr(rs.Tables(0).Rows(0)("サブカテゴリコード2"))
                        End If
                        .サブカテゴリ名2 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("サブカテゴリ名2"))
                        .型式コード = CLng(rs.Tables(0).Rows(0)("型式コード"))
                        .型式 = CStr(rs.Tables(0).Rows(0)("型式名"))
                        .型式内連番 = CInt(rs.Tables(0).Rows(0)("型式内連番"))
                        .製造No = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("製造番号"))
                        .親管理No = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("親管理コード"))
                        .院内備品番号 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("院内備品No"))
                        .SPD商品コード = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("SPD商品コード"))
                        .JANコード = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("JANコード"))
                        .医療用承認番号 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("医療用承認番号"))
                        .カタログコード = CMN_DBNull2ZeroInt(rs.Tables(0).Rows(0)("カタログコード"))
                        .品目分類コード = CMN_DBNull2ZeroInt(rs.Tables(0).Rows(0)("品目分類コード"))
                        .施設コード = CMN_DBNull2Selectval_None(rs.Tables(0).Rows(0)("施設コード"))


                        '===========================================================
                        '部署
                        .管理部署コード = CInt(rs.Tables(0).Rows(0)("管理部署コード"))
                        .管理部署名 = CStr(rs.Tables(0).Rows(0)("管理部署名"))

                        .配備部署コード = CInt(rs.Tables(0).Rows(0)("配備部署コード"))
                        .配備部署名 = CStr(rs.Tables(0).Rows(0)("配備部署名"))

                        'クラス分類	Add 2012/10/30 Extension START
                        .クラス分類コード = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("クラス分類コード"))
                        .クラス分類名 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("クラス分類名"))
                        '特定保守管理区分	Add 2012/10/30 Extension START
                        .特定保守管理区分コード = CMN_DBNull2ZeroInt(rs.Tables(0).Rows(0)("特定保守管理区分コード"))
                        .特定保守管理区分名 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("特定保守管理区分名"))
                        '電気容量  Add 2016/11/04
                        .電気容量 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("電気容量"))

                        '===========================================================
                        ' 複数件対応 2012/09/11 Extensiom START


                        'Update Start 2019/06/19
                        strSQL = "SELECT DepartmentCode FROM M_RelationalDepartment WHERE EquipCode = @Key"
                        'Update End 2019/06/19

                        mycmd = New SqlDataAdapter(strSQL, GdbCONN)
                        ' The follow-up query uses the same prefix-stripped key and the same
                        ' transaction, so it sees the same uncommitted data as the main query.
                        mycmd.SelectCommand.Parameters.AddWithValue("@Key", CStr(UpperKey) & "")
                        Dim rs2 As New DataSet
                        Dim Strbuf As String = ""
                        If Not IsNothing(tx) Then									'Add 2012/09/13
                            mycmd.SelectCommand.Transaction = tx					'Add 2012/09/13
                        End If
                        mycmd.Fill(rs2)
                        mycmd.Dispose()
                        ' Each department code is appended with a trailing separator. For example,
                        ' codes 3, 7 and 12 build "3;7;12;".
                        For RCnt As Integer = 0 To rs2.Tables(0).Rows.Count - 1
                            ' CInt throws on a null department code, which aborts the whole load
                            ' with -1.
                            Strbuf = Strbuf & CInt(rs2.Tables(0).Rows(RCnt).Item(0)).ToString & ";"
                        Next
                        ' With no related rows, 診療科コード is not assigned here and keeps whatever
                        ' value the new MEMachine starts with.
                        If rs2.Tables(0).Rows.Count > 0 Then
                            ' Dropping the last character removes the trailing separator, so
                            ' "3;7;12;" becomes "3;7;12".
                            Strbuf = Mid$(Strbuf, 1, Len(Strbuf) - 1)
                            ' Carr starts with one slot and grows by one after each stored value
                            ' except the last. For "3;7;12" the steps are Carr(0)=3, grow to two
                            ' slots, Carr(1)=7, grow to three, Carr(2)=12, then exit, leaving
                            ' exactly one slot per row.
                            Dim Carr(0) As Integer
                            For Ccnt As Integer = 0 To Split(Strbuf, ";").Length - 1
                                Carr(Ccnt) = CInt(Split(Strbuf, ";")(Ccnt))
                                If Ccnt = Split(Strbuf, ";").Length - 1 Then Exit For
                                ReDim Preserve Carr(Ccnt + 1)
                            Next
                            .診療科コード = Carr
                        End If

                        rs2 = Nothing


                        '===========================================================

                        '調達
                        .購入年月日 = CStr(rs.Tables(0).Rows(0)("購入年月日"))        ' 2012/09/03 オブジェクト⇒String
                        .購入価格 = CDbl(rs.Tables(0).Rows(0)("購入価格"))
                        .定価 = CDbl(rs.Tables(0).Rows(0)("定価"))

                        If .購入年月日 <> "" Then
                            ' Only calendar years are subtracted. A purchase late in year N read
                            ' early in year N+1 gives 1 even though only days have passed.
                            .経過年数 = Year(Today) - Year(CType(.購入年月日, Date))
                        Else
                            .経過年数 = 0
                        End If

                        .購入者 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("購入者"))                      ' 2012/09/03 オブジェクト⇒String

                        '2018/03/18 Mod Start
                        .購入依頼書存在フラグ = CBool(rs.Tables(0).Rows(0)("購入依頼書存在フラグ"))
                        .購入依頼年月日 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("購入依頼年月日"))
                        .購入依頼No = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("購入依頼No"))
                        .稟議書存在フラグ = CBool(rs.Tables(0).Rows(0)("稟議書存在フラグ"))
                        .稟議書年月日 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("稟議書年月日"))
                        .稟議書No = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("稟議書No"))
                        .廃棄年月日 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("廃棄年月日"))

                        ' The disposal flag comes from whether the raw column is null, not from
                        ' the converted text just stored.
                        If IsDBNull(rs.Tables(0).Rows(0)("廃棄年月日")) Then                            ' 2012/10/23 追加
                            .廃棄済フラグ = False                                                       ' 2012/10/23 追加
                        Else
                            .廃棄済フラグ = True
                        End If

                        .マニフェスト存在フラグ = CBool(rs.Tables(0).Rows(0)("マニフェスト存在フラグ"))
                        .マニフェストNo = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("マニフェストNo"))
                        '2018/03/18 Mod End

                        .年間保守契約有無 = CBool(rs.Tables(0).Rows(0)("年間保守契約有無"))    '2014/09/03
                        .年間保守費用 = CDbl(rs.Tables(0).Rows(0)("年間保守費用"))            '2014/09/03

                        .メンテナンス担当者コード = CMN_DBNull2Selectval_None(rs.Tables(0).Rows(0)("メンテナンス担当者コード"))

                        'Add start 2013/07/02

                        '定期点検項目Aを追加

                        .nヶ月毎点検 = CLng(rs.Tables(0).Rows(0)("nヶ月毎点検"))

                        .現運転時間 = CLng(rs.Tables(0).Rows(0)("運転時間"))

                        .n時間運転毎点検 = CLng(rs.Tables(0).Rows(0)("n時間運転毎点検"))

                        .前回点検時運転時間 = CMN_DBNull2ZeroInt(rs.Tables(0).Rows(0)("前回点検時運転時間"))


                        '定期点検情報	Add 2012/10/30 Extension START
                        If IsDBNull(rs.Tables(0).Rows(0)("前回点検年月日")) Then                            '	Add 2012/10/30 Extension
                            ' A null previous check date leaves the property as Nothing instead of
                            ' throwing as CDate would.
                            .前回定期点検実施日 = Nothing                                                       '	Add 2012/10/30 Extension
                        Else
                            .前回定期点検実施日 = CDate(rs.Tables(0).Rows(0)("前回点検年月日"))             '	Add 2012/10/30 Extension
                        End If
                        .次回定期点検予定日_院内 = CMN_DBNull2ZeroDt(rs.Tables(0).Rows(0)("定期点検予定日"))

                        '間隔と運転時間が取得できた時点で閾値を計算する
                        .PeriodicCheckBIntervals_Get()

                        '閾値の取得
                        .PeriodicCheckAlerts_Get()

                        'Add end 2013/07/02

                        '資産区分	Add 2012/10/30 Extension START
                        .資産区分コード = CMN_DBNull2ZeroInt(rs.Tables(0).Rows(0)("資産区分コード"))
                        .資産区分名称 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("資産区分名称"))

                        'Add start 2011/11/18
                        .耐用年数 = CInt(rs.Tables(0).Rows(0)("耐用年数"))
                        .レンタル期限 = CMN_DBNull2ZeroDt(rs.Tables(0).Rows(0)("レンタル期限"))
                        'Add end 2011/11/18

                        'ステータス
                        'mod start  2012/04/04
                        .ステータス = CType(CInt(rs.Tables(0).Rows(0)("ステータスコード")), enmステータス)
                        'mod end  2012/04/04

                        .ステータス開始日 = CDate(rs.Tables(0).Rows(0)("ステータス開始日"))
                        .メーカ修理中フラグ = CBool(rs.Tables(0).Rows(0)("メーカ修理中フラグ"))

                        '備考
                        .備考 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("備考"))
                        .登録年月日 = CDate(rs.Tables(0).Rows(0)("登録年月日"))
                        .登録者ユーザコード = CInt(rs.Tables(0).Rows(0)("登録ユーザコード"))
                        .登録ユーザ名 = CStr(rs.Tables(0).Rows(0)("登録ユーザ名"))
                        .登録ログイン名 = CStr(rs.Tables(0).Rows(0)("登録ログイン名"))
                        .感染症フラグ = CBool(rs.Tables(0).Rows(0)("感染症フラグ"))


                    End With

                Case クラス名.定期点検アラートクラス        'Add 2011/11/09

                    ' EquipNo comes from the prefix-stripped key, not from the row. Every date
                    ' column read in this case must be non-null, because CDate throws on DBNull.
                    DirectCast(pClass, PeriodicCheckInfo).EquipNo = CStr(UpperKey)
                    DirectCast(pClass, PeriodicCheckInfo).DateOfPurchase = CDate(rs.Tables(0).Rows(0)("購入日"))
                    DirectCast(pClass, PeriodicCheckInfo).StillNotChecked = CBool(rs.Tables(0).Rows(0)("購入後未点検フラグ"))
                    DirectCast(pClass, PeriodicCheckInfo).DateOfLastCheck = CDate(rs.Tables(0).Rows(0)("最終点検実施日"))
                    DirectCast(pClass, PeriodicCheckInfo).DateOfNextCheck = CDate(rs.Tables(0).Rows(0)("次回点検実施日"))
                    DirectCast(pClass, PeriodicCheckInfo).Interval_PeriodicCheckA = CLng(rs.Tables(0).Rows(0)("定時点検間隔"))
                    DirectCast(pClass, PeriodicCheckInfo).Interval_PeriodicCheckB = CLng(rs.Tables(0).Rows(0)("定期点検間隔"))
                    DirectCast(pClass, PeriodicCheckInfo).IsCheckA = CBool(rs.Tables(0).Rows(0)("定時点検実施フラグ"))
                    DirectCast(pClass, PeriodicCheckInfo).IsCheckB = CBool(rs.Tables(0).Rows(0)("定期点検実施フラグ"))
                    DirectCast(pClass, PeriodicCheckInfo).CurrentOperatingTime = CLng(rs.Tables(0).Rows(0)("現運転時間"))
                    DirectCast(pClass, PeriodicCheckInfo).LastCheckedOperatingTime = CLng(rs.Tables(0).Rows(0)("最終点検時運転時間"))

                Case クラス名.カタログクラス                       'Add 2012/12/13
                    ' The catalog is built in a local variable and assigned to pClass only after
                    ' every field converts. An exception during mapping therefore leaves the
                    ' caller's object untouched.
                    Dim Catalog As New MECatalog()

                    With Catalog

                        .AddNew = False
                        ' CatalogNo is converted from the key without its "@list_" prefix, so a
                        ' catalog key must be numeric.
                        .CatalogNo = CInt(UpperKey)
                        .CatalogName = CStr(rs.Tables(0).Rows(0)("カタログ機器名称"))
                        .MakerCode = CInt(rs.Tables(0).Rows(0)("メーカコード"))
                        .MakerName = CStr(rs.Tables(0).Rows(0)("メーカ名"))
                        .PurchaceCode = CInt(rs.Tables(0).Rows(0)("仕入先コード"))
                        .PurchaceName = CStr(rs.Tables(0).Rows(0)("仕入先名"))
                        .CategoryCode = CStr(rs.Tables(0).Rows(0)("カテゴリコード"))
                        .CategoryName = CStr(rs.Tables(0).Rows(0)("カテゴリ名"))
                        .CategoryCodeSub1 = CStr(rs.Tables(0).Rows(0)("サブカテゴリコード1"))
                        .CategoryNameSub1 = CStr(rs.Tables(0).Rows(0)("サブカテゴリ名1"))
                        .CategoryCodeSub2 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("サブカテゴリコード2"))
                        .CategoryNameSub2 = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("サブカテゴリ名2"))
                        .ModelCode = CStr(rs.Tables(0).Rows(0)("型式コード"))
                        .ModelName = CStr(rs.Tables(0).Rows(0)("型式"))
                        .PeriodicCheckA = CLng(rs.Tables(0).Rows(0)("一定運転時間毎点検"))
                        .PeriodicCheckB = CLng(rs.Tables(0).Rows(0)("一定期間毎点検"))
                        .ApprovalNo = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("医療用承認番号"))
                        .MainteContract = CBool(rs.Tables(0).Rows(0)("年間保守契約有無"))

                        ' Contract years and cost are read only when the contract flag is set;
                        ' otherwise both become 0, so those columns may be null for rows without a
                        ' contract.
                        If .MainteContract = True Then
                            .ContractInterval = CLng(rs.Tables(0).Rows(0)("保守契約年数"))
                            .ContractCost = CDbl(rs.Tables(0).Rows(0)("年間保守費用"))
                        Else
                            .ContractInterval = 0
                            .ContractCost = 0
                        End If

                        .DateOfSalesBeginning = CDate(rs.Tables(0).Rows(0)("販売開始年月日"))
                        .EndOfSales = CBool(rs.Tables(0).Rows(0)("販売終了フラグ"))
                        ' The sales end date is read only when the end flag is true, so the column
                        ' may be null while the flag is false.
                        If .EndOfSales = True Then
                            .DateOfSalesEnd = CDate(rs.Tables(0).Rows(0)("販売終了年月日"))
                        Else
                            .DateOfSalesEnd = Nothing
                        End If
                        .EndOfSupport = CBool(rs.Tables(0).Rows(0)("サポート終了フラグ"))
                        ' Likewise, the support end date is read only when its flag is set;
                        ' otherwise the property is Nothing.
                        If .EndOfSupport = True Then
                            .DateOfSupportEnd = CDate(rs.Tables(0).Rows(0)("サポート終了年月日"))
                        Else
                            .DateOfSupportEnd = Nothing
                        End If
                        .FixedPrice = CDbl(rs.Tables(0).Rows(0)("定価"))
                        .Life = CLng(rs.Tables(0).Rows(0)("耐用年数"))

                        .PictPath = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("機器画像パス"))
                        'クラス分類	Add 2012/10/30 Extension START
                        .ClassDivCode = CInt(rs.Tables(0).Rows(0)("クラス分類コード"))             'Add 2012/10/30 Extension
                        '特定保守管理区分	Add 2012/10/30 Extension START
                        .ExMainteDivCode = CInt(rs.Tables(0).Rows(0)("特定保守管理区分コード"))    'Add 2012/10/30 Extension
                        '電気容量  Add 2016/11/04
                        .Capacitance = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("電気容量"))

                        .Memo = CMN_DBNull2ZeroStr(rs.Tables(0).Rows(0)("備考"))

                        .DateOfRegistration = CDate(rs.Tables(0).Rows(0)("登録日"))
                        ' IIf evaluates both branches and returns Object. A null update date
                        ' yields Nothing, and any other value is converted when it is assigned to
                        ' the property.
                        .DateOfUpdate = IIf(IsDBNull(rs.Tables(0).Rows(0)("更新日")), Nothing, rs.Tables(0).Rows(0)("更新日"))

                    End With

                    ' Assigning to the ByRef parameter is what hands the finished catalog back to
                    ' the caller.
                    pClass = Catalog

                Case Else
                    ' Only the three classes above are filled from the row.
                    Return -1
            End Select

        Catch ex As Exception
            ' Inside a Visual Basic Catch the Err object reflects the caught exception, so its
            ' number and description are logged together with the method name and stack trace.
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            ' Every failure, whether a conversion, the database or a cast, returns the same -1 as
            ' an unmapped kind, so callers cannot tell these cases apart from the return code
            ' alone.
            Return -1
        Finally

        End Try

    End Function

End Module
