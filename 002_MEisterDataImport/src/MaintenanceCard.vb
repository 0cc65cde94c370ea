''' <summary>
''' Carries one maintenance-history record for a piece of equipment as a plain in-memory holder.
''' Every property reads and writes its own private field with no validation, and no value is
''' derived from another. The only conversions are implicit ones between enum or Long properties and
''' their fields. Codes and their display names (maker, supplier, category, model, departments,
''' classification, cause, result, status, running-time unit, disposal reason) are stored side by
''' side, and the class never keeps them in step. Totals and differences are likewise stored as
''' given. Three trailing public fields hold flags outside the property set.
''' </summary>
Public Class MaintenanceCard

    '保守履歴ID
    Private _MaintenanceIDValue As Long

    '管理No
    Private _EquipCodeValue As String

    '管理No親
    Private _EquipCodeParentValue As String

    'SPD商品コード
    Private _SPDCodeValue As String

    '院内備品No
    Private _BihinCodeValue As String

    'メーカコード
    Private _MakerCodeValue As Integer

    'メーカー名
    Private _MakerNameValue As String

    'メーカー名()
    Private _MakerKanaValue As String

    '仕入先コード
    Private _PurchaceCodeValue As Integer

    '仕入先名
    Private _PurchaceNameValue As String

    '仕入先カナ()
    Private _PurchaceKanaValue As String

    '機器名称
    Private _EquipNameValue As String

    'カテゴリコード
    Private _CategoryCodeValue As String

    'カテゴリ
    Private _CategoryValue As String

    '型式コード
    Private _ModelCodeValue As String

    '型式
    Private _ModelValue As String

    '型式内連番
    Private _CategorySeqNoValue As Integer

    '製造No
    Private _LotNoValue As String

    '購入価格
    Private _PurchacedPriceValue As Double

    '定価
    Private _FixedPriceValue As Double

    '購入年月日
    Private _PurchacedDateValue As Date

    '廃棄年月日
    Private _AbondonDateValue As Date

    '管理部署コード
    Private _ManagementPostCodeValue As Integer

    '管理部署名
    Private _ManagementPostNameValue As String

    '配備部署コード
    Private _DispositionPostCodeValue As Integer

    '配備部署名
    Private _DispositionPostNameValue As String

    '現在部署コード
    Private _CurrentPostCodeValue As Integer

    '現在部署名
    Private _CurrentPostNameValue As String

    '機器画像パス
    Private _EquipPictValue As String

    '年間保守契約
    Private _YearlyMainteContractValue As Boolean

    '年間保守費用
    Private _YearlyMainteCostValue As Long

    '対応区分コード
    Private _MainteClassifyCodeValue As Integer

    '対応区分
    Private _MainteClassifyValue As String

    '運用
    Private _MainteModeValue As enm保守モード

    'メーカー修理
    Private _MakerRepairValue As Boolean

    '発生原因コード
    Private _CausesSourceCodeValue As Integer

    '発生原因
    Private _CausesSourceValue As String

    '対応結果コード
    Private _ResultCodeValue As Integer

    '対応結果
    Private _ResultValue As String

    '修理完了
    Private _FinishRepairValue As Boolean

    '保守開始
    Private _DateOfRepairStartValue As String

    '保守終了
    Private _DateOfRepairEndValue As String

    '保守日数
    Private _NeededDaysValue As Integer

    '保守時間
    Private _NeededHoursValue As Double

    '累計保守日数
    Private _AmountDaysValue As Integer

    '累計保守時間
    Private _AmountHoursValue As Integer

    'メーカー見積金額
    Private _MakerEstimatedValue As Long

    'メーカー修理金額
    Private _MakerNeededValue As Long

    '保守費用
    Private _NeededCostValue As Long

    'メーカー見積と保守費用の差額
    Private _BalanceValue As Long

    '累計保守費用
    Private _AmountCostsValue As Long

    '耐用年数
    Private _LifeValue As Integer

    'ステータスコード
    Private _StatusCodeValue As Integer

    'ステータス
    Private _StatusNameValue As String

    'ステータス開始日
    Private _StatusStartDate As Date

    'ステータスプロパティ設定
    Friend Property ステータスコード() As enmステータス
        Get
            ' The Integer field converts implicitly to enmステータス, which needs Option Strict Off.
            ' The status name in ステータス is a separate field and does not change when this code
            ' changes.
            Return _StatusCodeValue
        End Get
        Set(ByVal value As enmステータス)
            ' Stores the enum's underlying integer. Any value cast to enmステータス round-trips
            ' unchanged, even one that no member has.
            _StatusCodeValue = value
        End Set
    End Property


    '運転時間
    Private _RunningHoursValue As Long

    '運転時間単位コード
    Private _RunningHoursUnitCodeValue As Integer

    '運転時間単位
    Private _RunningHoursUnitNameValue As String

    '廃棄理由
    Private _AbondonmentReasonCodeValue As Integer

    '廃棄理由
    Private _AbondonmentReasonValue As String

    '使用部品
    Private _PartsValue As String

    '備考
    Private _MemoValue As String

    'ヶ時間毎点検
    Private _PeriodicCheckAValue As Integer

    '前回点検実施時刻
    Private _LastCheckedAValue As Integer

    'ヶ月毎点検
    Private _PeriodicCheckBValue As Integer

    '前回点検実施年月日
    Private _LastCheckedDateValue As Date

    '点検日
    Private _ScheduledCheckDateValue As Date

    '点検時間
    Private _ScheduledCheckTimeValue As Long

    '登録年月日
    Private _RegisteredDateValue As Date

    '登録ユーザコード
    Private _RegisteredUserCodeValue As Integer

    '登録ユーザー
    Private _RegisteredUserNameValue As String

    '登録ログイン名
    Private _RegisteredLoginNameValue As String

    ''' <summary>
    ''' Backs 更新年月日. Like every Date field in this class, it reads Date.MinValue (1/1/0001 00:00:00)
    ''' until assigned.
    ''' </summary>
    Private _DateOfUpdate As Date

    ''' <summary>
    ''' Defaults to 0. Nothing here assigns or checks it, so its uniqueness is left to the caller.
    ''' </summary>
    Public Property 保守履歴ID() As Long
        Get
            Return _MaintenanceIDValue
        End Get
        Set(ByVal Value As Long)
            _MaintenanceIDValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as String, so leading zeros and other characters are kept exactly as given. 管理No親 is
    ''' an independent field that this class never compares with it.
    ''' </summary>
    Public Property 管理No() As String
        Get
            Return _EquipCodeValue
        End Get
        Set(ByVal Value As String)
            _EquipCodeValue = Value
        End Set
    End Property

    Public Property 管理No親() As String
        Get
            Return _EquipCodeParentValue
        End Get
        Set(ByVal Value As String)
            _EquipCodeParentValue = Value
        End Set
    End Property

    Public Property SPD商品コード() As String
        Get
            Return _SPDCodeValue
        End Get
        Set(ByVal Value As String)
            _SPDCodeValue = Value
        End Set
    End Property

    Public Property 院内備品No() As String
        Get
            Return _BihinCodeValue
        End Get
        Set(ByVal Value As String)
            _BihinCodeValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The code and the two name fields are separate. Setting メーカコード leaves メーカ名 and カナメーカ名 as they
    ''' were, so callers must fill all three.
    ''' </summary>
    Public Property メーカコード() As Integer
        Get
            Return _MakerCodeValue
        End Get
        Set(ByVal Value As Integer)
            _MakerCodeValue = Value
        End Set
    End Property

    Public Property メーカ名() As String
        Get
            Return _MakerNameValue
        End Get
        Set(ByVal Value As String)
            _MakerNameValue = Value
        End Set
    End Property

    Public Property カナメーカ名() As String
        Get
            Return _MakerKanaValue
        End Get
        Set(ByVal Value As String)
            _MakerKanaValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the maker fields: code, name and kana name are set independently.
    ''' </summary>
    Public Property 仕入先コード() As Integer
        Get
            Return _PurchaceCodeValue
        End Get
        Set(ByVal Value As Integer)
            _PurchaceCodeValue = Value
        End Set
    End Property

    Public Property 仕入先名() As String
        Get
            Return _PurchaceNameValue
        End Get
        Set(ByVal Value As String)
            _PurchaceNameValue = Value
        End Set
    End Property

    Public Property 仕入先カナ名() As String
        Get
            Return _PurchaceKanaValue
        End Get
        Set(ByVal Value As String)
            _PurchaceKanaValue = Value
        End Set
    End Property

    Public Property 機器名称() As String
        Get
            Return _EquipNameValue
        End Get
        Set(ByVal Value As String)
            _EquipNameValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Category and model codes are strings, while the maker, supplier and department codes are
    ''' Integer. A category code such as "01" keeps its leading zero; an Integer code cannot.
    ''' </summary>
    Public Property カテゴリコード() As String
        Get
            Return _CategoryCodeValue
        End Get
        Set(ByVal Value As String)
            _CategoryCodeValue = Value
        End Set
    End Property

    Public Property カテゴリ名() As String
        Get
            Return _CategoryValue
        End Get
        Set(ByVal Value As String)
            _CategoryValue = Value
        End Set
    End Property

    Public Property 型式コード() As String
        Get
            Return _ModelCodeValue
        End Get
        Set(ByVal Value As String)
            _ModelCodeValue = Value
        End Set
    End Property

    Public Property 型式() As String
        Get
            Return _ModelValue
        End Get
        Set(ByVal Value As String)
            _ModelValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer defaulting to 0. Nothing ties it to 型式コード or checks for duplicates within a model.
    ''' </summary>
    Public Property 型式内連番() As Integer
        Get
            Return _CategorySeqNoValue
        End Get
        Set(ByVal Value As Integer)
            _CategorySeqNoValue = Value
        End Set
    End Property

    Public Property 製造No() As String
        Get
            Return _LotNoValue
        End Get
        Set(ByVal Value As String)
            _LotNoValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Prices are Double while the maintenance amounts further down are Long. A fractional amount
    ''' survives here but not in 保守費用 or the totals.
    ''' </summary>
    Public Property 購入価格() As Double
        Get
            Return _PurchacedPriceValue
        End Get
        Set(ByVal Value As Double)
            _PurchacedPriceValue = Value
        End Set
    End Property

    Public Property 定価() As Double
        Get
            Return _FixedPriceValue
        End Get
        Set(ByVal Value As Double)
            _FixedPriceValue = Value
        End Set
    End Property

    ''' <summary>
    ''' An unset purchase date reads Date.MinValue, not Nothing. A check for a missing date must
    ''' compare with Date.MinValue.
    ''' </summary>
    Public Property 購入年月日() As Date
        Get
            Return _PurchacedDateValue
        End Get
        Set(ByVal Value As Date)
            _PurchacedDateValue = Value
        End Set
    End Property

    ''' <summary>
    ''' A record with no disposal has Date.MinValue here. Setting a date does not touch 廃棄理由コード or
    ''' ステータス.
    ''' </summary>
    Public Property 廃棄年月日() As Date
        Get
            Return _AbondonDateValue
        End Get
        Set(ByVal Value As Date)
            _AbondonDateValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The management, deployment and current departments are three independent code and name
    ''' pairs. Setting a code never fills in the matching name.
    ''' </summary>
    Public Property 管理部署コード() As Integer
        Get
            Return _ManagementPostCodeValue
        End Get
        Set(ByVal Value As Integer)
            _ManagementPostCodeValue = Value
        End Set
    End Property

    Public Property 管理部署名() As String
        Get
            Return _ManagementPostNameValue
        End Get
        Set(ByVal Value As String)
            _ManagementPostNameValue = Value
        End Set
    End Property

    Public Property 配備部署コード() As Integer
        Get
            Return _DispositionPostCodeValue
        End Get
        Set(ByVal Value As Integer)
            _DispositionPostCodeValue = Value
        End Set
    End Property

    Public Property 配備部署名() As String
        Get
            Return _DispositionPostNameValue
        End Get
        Set(ByVal Value As String)
            _DispositionPostNameValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of 配備部署コード. This class copies neither value into the other.
    ''' </summary>
    Public Property 現在部署コード() As Integer
        Get
            Return _CurrentPostCodeValue
        End Get
        Set(ByVal Value As Integer)
            _CurrentPostCodeValue = Value
        End Set
    End Property

    Public Property 現在部署名() As String
        Get
            Return _CurrentPostNameValue
        End Get
        Set(ByVal Value As String)
            _CurrentPostNameValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds only a path string. No file access or existence check happens here.
    ''' </summary>
    Public Property 機器画像パス() As String
        Get
            Return _EquipPictValue
        End Get
        Set(ByVal Value As String)
            _EquipPictValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag and 年間保守費用 are independent, so a yearly cost can be set while this reads False.
    ''' </summary>
    Public Property 年間保守契約有無() As Boolean
        Get
            Return _YearlyMainteContractValue
        End Get
        Set(ByVal Value As Boolean)
            _YearlyMainteContractValue = Value
        End Set
    End Property

    Public Property 年間保守費用() As Long
        Get
            Return _YearlyMainteCostValue
        End Get
        Set(ByVal Value As Long)
            _YearlyMainteCostValue = Value
        End Set
    End Property

    Public Property 対応区分コード() As Integer
        Get
            Return _MainteClassifyCodeValue
        End Get
        Set(ByVal Value As Integer)
            _MainteClassifyCodeValue = Value
        End Set
    End Property

    Public Property 対応区分() As String
        Get
            Return _MainteClassifyValue
        End Get
        Set(ByVal Value As String)
            _MainteClassifyValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, like ステータスコード, so only code in the same assembly can read or set it. The field has
    ''' the same enum type, so no conversion is involved.
    ''' </summary>
    Friend Property 保守モード() As enm保守モード
        Get
            Return _MainteModeValue
        End Get
        Set(ByVal Value As enm保守モード)
            _MainteModeValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Set independently of メーカー修理金額 and メーカー見積金額. The flag does not require either amount to be
    ''' filled.
    ''' </summary>
    Public Property メーカー修理フラグ() As Boolean
        Get
            Return _MakerRepairValue
        End Get
        Set(ByVal Value As Boolean)
            _MakerRepairValue = Value
        End Set
    End Property

    Public Property 発生原因コード() As Integer
        Get
            Return _CausesSourceCodeValue
        End Get
        Set(ByVal Value As Integer)
            _CausesSourceCodeValue = Value
        End Set
    End Property

    Public Property 発生原因() As String
        Get
            Return _CausesSourceValue
        End Get
        Set(ByVal Value As String)
            _CausesSourceValue = Value
        End Set
    End Property

    Public Property 対応結果コード() As Integer
        Get
            Return _ResultCodeValue
        End Get
        Set(ByVal Value As Integer)
            _ResultCodeValue = Value
        End Set
    End Property

    Public Property 対応結果() As String
        Get
            Return _ResultValue
        End Get
        Set(ByVal Value As String)
            _ResultValue = Value
        End Set
    End Property

    Public Property 修理完了フラグ() As Boolean
        Get
            Return _FinishRepairValue
        End Get
        Set(ByVal Value As Boolean)
            _FinishRepairValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Start and end are Strings, unlike the Date-typed fields. This class neither parses them nor
    ''' checks that the end comes after the start.
    ''' </summary>
    Public Property 保守開始日() As String
        Get
            Return _DateOfRepairStartValue
        End Get
        Set(ByVal Value As String)
            _DateOfRepairStartValue = Value
        End Set
    End Property

    Public Property 保守終了日() As String
        Get
            Return _DateOfRepairEndValue
        End Get
        Set(ByVal Value As String)
            _DateOfRepairEndValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Not derived from 保守開始日 and 保守終了日. A record running from the 1st to the 5th still reads 0
    ''' days until a caller sets it.
    ''' </summary>
    Public Property 保守日数() As Integer
        Get
            Return _NeededDaysValue
        End Get
        Set(ByVal Value As Integer)
            _NeededDaysValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Per-record hours are Double, so a value such as 1.5 is kept exactly.
    ''' </summary>
    Public Property 保守時間() As Double
        Get
            Return _NeededHoursValue
        End Get
        Set(ByVal Value As Double)
            _NeededHoursValue = Value
        End Set
    End Property

    Public Property 累計保守日数() As Integer
        Get
            Return _AmountDaysValue
        End Get
        Set(ByVal Value As Integer)
            _AmountDaysValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The cumulative total is Integer. A Double assigned here is rounded by the implicit
    ''' conversion: 1.5 becomes 2 and 2.5 becomes 2, because rounding goes to the even number.
    ''' Fractions summed by a caller are lost.
    ''' </summary>
    Public Property 累計保守時間() As Integer
        Get
            Return _AmountHoursValue
        End Get
        Set(ByVal Value As Integer)
            _AmountHoursValue = Value
        End Set
    End Property

    Public Property メーカー見積金額() As Long
        Get
            Return _MakerEstimatedValue
        End Get
        Set(ByVal Value As Long)
            _MakerEstimatedValue = Value
        End Set
    End Property

    Public Property メーカー修理金額() As Long
        Get
            Return _MakerNeededValue
        End Get
        Set(ByVal Value As Long)
            _MakerNeededValue = Value
        End Set
    End Property

    Public Property 保守費用() As Long
        Get
            Return _NeededCostValue
        End Get
        Set(ByVal Value As Long)
            _NeededCostValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored, not computed. With メーカー見積金額 50000 and 保守費用 42000, this still reads 0 until a caller
    ''' assigns a value.
    ''' </summary>
    Public Property メーカー見積と保守費用の差額() As Long
        Get
            Return _BalanceValue
        End Get
        Set(ByVal Value As Long)
            _BalanceValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The cumulative cost is also stored as given. Adding each record's 保守費用 to it is the caller's
    ''' job.
    ''' </summary>
    Public Property 累計保守費用() As Long
        Get
            Return _AmountCostsValue
        End Get
        Set(ByVal Value As Long)
            _AmountCostsValue = Value
        End Set
    End Property

    Public Property 耐用年数() As Integer
        Get
            Return _LifeValue
        End Get
        Set(ByVal Value As Integer)
            _LifeValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The status name is kept apart from the Friend ステータスコード, and changing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property ステータス() As String
        Get
            Return _StatusNameValue
        End Get
        Set(ByVal Value As String)
            _StatusNameValue = Value
        End Set
    End Property

    Public Property ステータス開始日() As Date
        Get
            Return _StatusStartDate
        End Get
        Set(ByVal Value As Date)
            _StatusStartDate = Value
        End Set
    End Property

    ''' <summary>
    ''' A bare Long. Its unit lives in 運転時間単位コード and 運転時間単位, which are set separately.
    ''' </summary>
    Public Property 運転時間() As Long
        Get
            Return _RunningHoursValue
        End Get
        Set(ByVal Value As Long)
            _RunningHoursValue = Value
        End Set
    End Property

    Public Property 運転時間単位コード() As Integer
        Get
            Return _RunningHoursUnitCodeValue
        End Get
        Set(ByVal Value As Integer)
            _RunningHoursUnitCodeValue = Value
        End Set
    End Property

    Public Property 運転時間単位() As String
        Get
            Return _RunningHoursUnitNameValue
        End Get
        Set(ByVal Value As String)
            _RunningHoursUnitNameValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The disposal reason code and text form another independent pair, with no link to 廃棄年月日.
    ''' </summary>
    Public Property 廃棄理由コード() As Integer
        Get
            Return _AbondonmentReasonCodeValue
        End Get
        Set(ByVal Value As Integer)
            _AbondonmentReasonCodeValue = Value
        End Set
    End Property

    Public Property 廃棄理由() As String
        Get
            Return _AbondonmentReasonValue
        End Get
        Set(ByVal Value As String)
            _AbondonmentReasonValue = Value
        End Set
    End Property

    Public Property 使用部品() As String
        Get
            Return _PartsValue
        End Get
        Set(ByVal Value As String)
            _PartsValue = Value
        End Set
    End Property

    Public Property 備考() As String
        Get
            Return _MemoValue
        End Get
        Set(ByVal Value As String)
            _MemoValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared Long but backed by an Integer field, so the setter narrows the value. Anything
    ''' above 2,147,483,647 cannot be stored, and with overflow checking enabled the conversion
    ''' throws OverflowException.
    ''' </summary>
    Public Property ｎ時間毎点検() As Long
        Get
            Return _PeriodicCheckAValue
        End Get
        Set(ByVal Value As Long)
            _PeriodicCheckAValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Long-over-Integer narrowing as ｎ時間毎点検. The getter widens the stored Integer back to
    ''' Long.
    ''' </summary>
    Public Property ｎ時間毎点検_前回時間() As Long
        Get
            Return _LastCheckedAValue
        End Get
        Set(ByVal Value As Long)
            _LastCheckedAValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Month interval, defaulting to 0. Nothing here works out the next check date from it and
    ''' 前回点検実施年月日.
    ''' </summary>
    Public Property ｎヶ月毎点検() As Integer
        Get
            Return _PeriodicCheckBValue
        End Get
        Set(ByVal Value As Integer)
            _PeriodicCheckBValue = Value
        End Set
    End Property

    Public Property 前回点検実施年月日() As Date
        Get
            Return _LastCheckedDateValue
        End Get
        Set(ByVal Value As Date)
            _LastCheckedDateValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads Date.MinValue when unset. It is stored separately from 前回点検実施年月日 and not checked
    ''' against it.
    ''' </summary>
    Public Property 予定されていた点検年月日() As Date
        Get
            Return _ScheduledCheckDateValue
        End Get
        Set(ByVal Value As Date)
            _ScheduledCheckDateValue = Value
        End Set
    End Property


    ''' <summary>
    ''' The Long property matches a Long field, unlike the ｎ時間毎点検 pair, so no narrowing happens
    ''' here.
    ''' </summary>
    Public Property 予定されていた点検運転時間() As Long
        Get
            Return _ScheduledCheckTimeValue
        End Get
        Set(ByVal Value As Long)
            _ScheduledCheckTimeValue = Value
        End Set
    End Property

    Public Property 登録年月日() As Date
        Get
            Return _RegisteredDateValue
        End Get
        Set(ByVal Value As Date)
            _RegisteredDateValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Not refreshed automatically when other properties change. Callers set it themselves.
    ''' </summary>
    Public Property 更新年月日() As Date
        Get
            Return _DateOfUpdate
        End Get
        Set(ByVal Value As Date)
            _DateOfUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' The user code, user name and login name are three independent values. Setting the code does
    ''' not look up the other two.
    ''' </summary>
    Public Property 登録ユーザコード() As Integer
        Get
            Return _RegisteredUserCodeValue
        End Get
        Set(ByVal Value As Integer)
            _RegisteredUserCodeValue = Value
        End Set
    End Property

    Public Property 登録ユーザ名() As String
        Get
            Return _RegisteredUserNameValue
        End Get
        Set(ByVal Value As String)
            _RegisteredUserNameValue = Value
        End Set
    End Property

    Public Property 登録ログイン名() As String
        Get
            Return _RegisteredLoginNameValue
        End Get
        Set(ByVal Value As String)
            _RegisteredLoginNameValue = Value
        End Set
    End Property


    ''' <summary>
    ''' Public fields rather than properties, each starting False. Tools that list only properties,
    ''' such as TypeDescriptor-based binding, do not see them.
    ''' </summary>
    Public AddNew As Boolean = False

    ''' <summary>
    ''' A plain public flag. Nothing in this class reads or sets it after its False initializer.
    ''' </summary>
    Public IsRepair As Boolean = False

    ''' <summary>
    ''' Defaults to False. As a plain field it is read and written directly by callers, with no
    ''' accessor in between.
    ''' </summary>
    Public 購入後点検未実施フラグ As Boolean = False

End Class
