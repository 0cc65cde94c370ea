' Keeps the full in-memory record of one managed device: identity, maker and model, management
' posts, purchase, disposal, maintenance, periodic-check, asset, status and registration data,
' each behind its own property. Most setters only store, but a few do more. Assigning IsAddNew
' True draws a new key from M_ADO, and assigning 型式コード refreshes the return-check flag. Assigning
' 診療科コード fills the matching names, and assigning ステータス fills its name. Init resets every group to
' defaults. For check alerts, call PeriodicCheckBIntervals_Get first to build the parallel check
' arrays, then PeriodicCheckAlerts_Get to grade them and build the warning text.
Option Strict On
Imports System.ComponentModel

''' <summary>
''' Each public property carries CategoryAttribute and DescriptionAttribute from
''' System.ComponentModel, which a PropertyGrid uses to group and caption it. Properties marked
''' Friend stay hidden outside this assembly.
''' </summary>
Public Class MEMachine

#Region "Variables"
 ''' <summary>
 ''' Holds the management number that identifies the device. The IsAddNew setter fills it from a
 ''' generated key, and PeriodicCheckBIntervals_Get uses it as the search code for the stored
 ''' procedure.
 ''' </summary>
 Private _KanriNoValue As String = ""
 Private _EquipPictPathValue As String = ""
 Private _EquipName As String = ""
 Private _MakerCodeValue As Long = 0
 Private _MakerNameValue As String = ""
 Private _SupplyerCodeValue As Integer = 0
 Private _SupplyerNameValue As String = ""
 Private _CategoryCodeValue As String = ""
 Private _CategoryNameValue As String = ""
 Private _CategoryCodeSub1Value As String = ""
 Private _CategoryNameSub1Value As String = ""
 Private _CategoryCodeSub2Value As String = ""
 Private _CategoryNameSub2Value As String = ""
 Private _ModelCodeValue As Long = 0
 Private _ModelNameValue As String = ""
 Private _CheckAfterReturnValue As Boolean = False
 Private _SeqValue As Integer = 0
 Private _LotNoValue As String = ""
 Private _ParentCodeValue As String = ""
 Private _HPBihinNo As String = ""
 Private _SPDHinCode As String = ""
 Private _JANCodeValue As String = ""
 Private _ApprovalNoValue As String = ""
 Private _CatalogCodeValue As Integer = 0
 Private _ArticleCodeValue As Integer = 0
 ''' <summary>
 ''' Keeps the item classification as text even though 品目分類名 exposes it as Integer. It has no
 ''' initializer, so it stays Nothing until Init or the setter assigns it.
 ''' </summary>
 Private _ArticleClassValue As String
 ''' <summary>
 ''' Starts at -1 rather than 0, so a fresh instance shows no facility until a value is set. Init
 ''' later replaces this with SELECTVAL_CONFIRM.
 ''' </summary>
 Private _FacilityCode As Integer = -1
 Private _FacilityName As String = ""
 Private _ManagementPostCodeValue As Integer = 0
 Private _ManagementPostNameValue As String = ""
 Private _DispositionPostCodeValue As Integer = 0
 Private _DispositionPostNameValue As String = ""
 Private _ClassDivCodeValue As Integer = 0
 Private _ClassDivNameValue As String = ""
 Private _EXMainteDivCodeValue As Integer = 0
 Private _EXMainteDivNameValue As String = ""
 Private _CapacitanceValue As String = ""
 ''' <summary>
 ''' Holds the department codes. Index i matches index i of _DepartmentNameValue, and the 診療科コード
 ''' setter keeps both the same length.
 ''' </summary>
 Private _DepartmentCodeValue As Integer()
 Private _DepartmentNameValue As String()
 Private _DateOfPurchaseValue As String = ""
 Private _PurchasePriceValue As Double = 0
 Private _FixedPriceValue As Double = 0
 Private _PassedYearsValue As Integer = 0
 Private _BuyerValue As String = ""
 Private _RequestDocExistFValue As Boolean = False
 Private _DateOfRequestValue As String = ""
 Private _RequestNoValue As String = ""
 Private _ExRequestDocExistFValue As Boolean = False
 Private _DateOfExRequestValue As String = ""
 Private _ExRequestNoValue As String = ""
 Private _DateOfAbandonValue As String = ""
 Private _AbondonmentFValue As Boolean
 Private _ManifestoExistFValue As Boolean = False
 Private _ManifestoNoValue As String = ""
 Private _YearlyMainteValue As Boolean = False
 Private _MaintenanceCostValue As Double = 0
 Private _AmountOfMaintenanceCostValue As Double = 0
 ''' <summary>
 ''' Gives the interval in months for the built-in periodic check. PeriodicCheckBIntervals_Get
 ''' copies it into slot 0 of _CheckIntervalB.
 ''' </summary>
 Private _CheckCycleValueB As Long = 0
 ''' <summary>
 ''' Is only read and written through 次回定期点検実施日. The month-interval arrays never consult it.
 ''' </summary>
 Private _DateOfNextPeriodicCheckValue As Date = Nothing
 Private _LastCheckValueB As Date = Nothing
 Private _NextCheckAlertValue As Boolean = False
 Private _OperatingTimeValue As Long = 0
 ''' <summary>
 ''' Gives the operating-hours cycle. A value of 0 or less turns off the hour-based alert in
 ''' PeriodicCheckAlerts_Get.
 ''' </summary>
 Private _CheckCycleValueA As Long = 0
 ''' <summary>
 ''' Records the operating time at the last hour-based check. The alert fires once this value plus
 ''' _CheckCycleValueA falls below _OperatingTimeValue.
 ''' </summary>
 Private _LastCheckValueA As Long
 ''' <summary>
 ''' Starts the group of parallel arrays built by PeriodicCheckBIntervals_Get: _MemoID,
 ''' _MemoDivision, _CheckIntervalB, _DateOfLastCheckedB, _DateOfNextCheckB and _AlertB. One index
 ''' describes the same check entry in all six, so they must always have equal length.
 ''' </summary>
 Private _MemoID As Integer()
 Private _MemoDivision As String()
 Private _CheckIntervalB As Integer()
 Private _DateOfLastCheckedB As Date()
 Private _DateOfNextCheckB As Date()
 Private _AlertB As enm点検アラート()
 Private _AlertA As enm点検アラート
 Private _PeriodicCheckAlert As enm点検アラート
 ''' <summary>
 ''' Is rebuilt from empty on every PeriodicCheckAlerts_Get call. It holds one CRLF-terminated line
 ''' per alerting check.
 ''' </summary>
 Private _PeriodicCheckAlertMessage As String
 ''' <summary>
 ''' Holds an explicit next in-house check date. When it is Nothing, PeriodicCheckBIntervals_Get
 ''' computes slot 0 from the last check date or the purchase date instead.
 ''' </summary>
 Private _DateOfNextCheckB_SelfCheck As Date
 Private _PropertyDivisionCodeValue As Integer = 0
 Private _PropertyDivisionValue As String = ""
 Private _LifeValue As Integer
 Private _RentalLimitDate As Date = Nothing
 Private _StatusValue As Integer = 0
 Private _StatusNameValue As String = ""
 Private _DateOfStatusStartValue As Date = Nothing
 Private _DateOfRegistrationValue As Date = Nothing
 Private _MakerMaintenanceF As Boolean = False
 Private _MemoValue As String = ""
 Private _UserCodeValue As Integer = 0
 Private _UserNameValue As String = ""
 Private _LoginNameValue As String = ""
 Private _MainteUserCodeValue As Integer = 0
 Private _MainteUserNameValue As String = ""

 Private _BiohazardFlag As Boolean = False

 ''' <summary>
 ''' Is public, so code can write this flag directly. Doing so skips the key generation in the
 ''' IsAddNew setter.
 ''' </summary>
 Public _IsAddNew As Boolean

 ''' <summary>
 ''' Collects the ten free-form text values. Init blanks all of them.
 ''' </summary>
 Private _AdditionalInfo As typAddtionalInfo
#End Region

#Region "Property"
 Public Property IsAddNew() As Boolean
  Set(value As Boolean)
   ' Stores the flag first, so the getter reflects the new value even when key generation below
   ' fails.
   _IsAddNew = value
   If value Then
    ' Asks M_ADO for the next key of the maker master, and the new device takes its management
    ' number from that key. This happens only when the flag is set True; setting it False leaves
    ' _KanriNoValue untouched.
    Dim KeyValue As Long = M_ADO.ADO_GetNewKey(enmMasterName.M_Maker)                         'Equipのマスタは新規の場合、メーカーマスタのキーを採番する
    ' The "00000#" format pads to at least six digits, so a key of 42 becomes "000042". Keys above
    ' 999999 produce seven or more digits.
    _KanriNoValue = Format(KeyValue, "00000#")
    ' A key that formats to exactly "1000000" leaves the management number blank instead of
    ' holding a seven-digit value.
    If (_KanriNoValue = "1000000") Then _KanriNoValue = ""
   End If
  End Set
  Get
   Return _IsAddNew
  End Get
 End Property

 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("このシステムで当該機器を一意に識別するための管理No")> _
 Public Property 管理No() As String
  Get
   Return _KanriNoValue
  End Get
  Set(value As String)
   _KanriNoValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("当該機器の画像を格納しているディレクトリのパス")> _
 Public Property 機器画像パス() As String
  Get
   Return _EquipPictPathValue
  End Get
  Set(value As String)
   _EquipPictPathValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("機器名称")> _
 Public Property 機器名称() As String
  Get
   Return _EquipName
  End Get
  Set(value As String)
   _EquipName = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("メーカーコード")> _
 Public Property メーカーコード() As Long
  Get
   Return _MakerCodeValue
  End Get
  Set(value As Long)
   _MakerCodeValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("メーカー名")> _
 Public Property メーカー名() As String
  Get
   Return _MakerNameValue
  End Get
  Set(value As String)
   _MakerNameValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("仕入先コード")> _
 Public Property 仕入先コード() As Short
  Get
   ' The getter narrows the Integer field with CShort, while the setter widens Short to Integer. A
   ' field value outside the Short range, set by any path other than this setter, makes the getter
   ' throw OverflowException.
   Return CShort(_SupplyerCodeValue)
  End Get
  Set(value As Short)
   _SupplyerCodeValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("仕入先名")> _
 Public Property 仕入先名() As String
  Get
   Return _SupplyerNameValue
  End Get
  Set(value As String)
   _SupplyerNameValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("カテゴリコード")> _
 Public Property カテゴリコード() As String
  Get
   Return _CategoryCodeValue
  End Get
  Set(value As String)
   _CategoryCodeValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("カテゴリ名")> _
 Public Property カテゴリ名() As String
  Get
   Return _CategoryNameValue
  End Get
  Set(value As String)
   _CategoryNameValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("サブカテゴリコード")> _
 Public Property サブカテゴリコード1() As String
  Get
   Return _CategoryCodeSub1Value
  End Get
  Set(value As String)
   _CategoryCodeSub1Value = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
DescriptionAttribute("サブカテゴリ名")> _
 Public Property サブカテゴリ名1() As String
  Get
   Return _CategoryNameSub1Value
  End Get
  Set(value As String)
   _CategoryNameSub1Value = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("サブカテゴリコード")> _
 Public Property サブカテゴリコード2() As String
  Get
   Return _CategoryCodeSub2Value
  End Get
  Set(value As String)
   _CategoryCodeSub2Value = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
DescriptionAttribute("サブカテゴリ名")> _
 Public Property サブカテゴリ名2() As String
  Get
   Return _CategoryNameSub2Value
  End Get
  Set(value As String)
   _CategoryNameSub2Value = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("型式コード")> _
 Public Property 型式コード() As Long
  Get
   Return _ModelCodeValue
  End Get
  Set(value As Long)
   _ModelCodeValue = value
   ' Each assignment of the model code also runs a lookup through M_ADO, so 返却後点検 always follows
   ' the last model code set. Init clears both fields directly and does no lookup.
   _CheckAfterReturnValue = M_ADO.ADO_IsNeededCheckAfterReturn(_ModelCodeValue)
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("型式名称")> _
 Public Property 型式() As String
  Get
   Return _ModelNameValue
  End Get
  Set(value As String)
   _ModelNameValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("型式連番")> _
 Public Property 型式内連番() As Integer
  Get
   Return _SeqValue
  End Get
  Set(value As Integer)
   _SeqValue = value
  End Set
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("機器が貸し出しから返却された時に点検をする必要があるかどうかのフラグです。")> _
 Public ReadOnly Property 返却後点検 As Boolean
  Get
   Return _CheckAfterReturnValue
  End Get
 End Property
 <CategoryAttribute("機器情報"), _
 DescriptionAttribute("製造NoもしくはLotNo")> _
 Public Property 製造No() As String
  Get
   Return _LotNoValue
  End Get
  Set(value As String)
   _LotNoValue = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("複数機器で構成されている管理機器の親管理No")> _
 Public Property 親管理No() As String
  Get
   Return _ParentCodeValue
  End Get
  Set(value As String)
   _ParentCodeValue = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("院内で使用されている備品番号")> _
 Public Property 院内備品番号() As String
  Get
   Return _HPBihinNo
  End Get
  Set(value As String)
   _HPBihinNo = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("SPDシステムで使用されている商品コード")> _
 Public Property SPD商品コード() As String
  Get
   Return _SPDHinCode
  End Get
  Set(value As String)
   _SPDHinCode = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("JANコード")> _
 Public Property JANコード() As String
  Get
   Return _JANCodeValue
  End Get
  Set(value As String)
   _JANCodeValue = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("医療用承認番号")> _
 Public Property 医療用承認番号() As String
  Get
   Return _ApprovalNoValue
  End Get
  Set(value As String)
   _ApprovalNoValue = value
  End Set
 End Property

 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("当該機器のカタログ機器コード")> _
 Public Property カタログコード() As Integer
  Get
   Return _CatalogCodeValue
  End Get
  Set(value As Integer)
   _CatalogCodeValue = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("当該機器の品目分類コード")> _
 Public Property 品目分類コード() As Integer
  Get
   Return _ArticleCodeValue
  End Get
  Set(value As Integer)
   _ArticleCodeValue = value
  End Set
 End Property
 <CategoryAttribute("基本情報"), _
 DescriptionAttribute("当該機器の品目分類名称")> _
 Public Property 品目分類名() As Integer
  Get
   ' CInt parses the stored text, so the value round-trips as long as it was written through this
   ' setter or by Init's "0".
   Return CInt(_ArticleClassValue)
  End Get
  Set(value As Integer)
   _ArticleClassValue = CStr(value)

  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器を管理している施設のコード")> _
 Public Property 施設コード() As Integer
  Get
   Return _FacilityCode
  End Get
  Set(value As Integer)
   _FacilityCode = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器を管理している施設の名称")> _
 Public Property 施設名() As String
  Get
   Return _FacilityName
  End Get
  Set(value As String)
   _FacilityName = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器を管理している部署のコード")> _
 Public Property 管理部署コード() As Integer
  Get
   Return _ManagementPostCodeValue
  End Get
  Set(value As Integer)
   _ManagementPostCodeValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器を管理している部署の名称")> _
 Public Property 管理部署名() As String
  Get
   Return _ManagementPostNameValue
  End Get
  Set(value As String)
   _ManagementPostNameValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器の配備されている部署のコード")> _
 Public Property 配備部署コード() As Integer
  Get
   Return _DispositionPostCodeValue
  End Get
  Set(value As Integer)
   _DispositionPostCodeValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("この機器の配備されている部署の名称")> _
 Public Property 配備部署名() As String
  Get
   Return _DispositionPostNameValue
  End Get
  Set(value As String)
   _DispositionPostNameValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("クラス分類コード")> _
 Public Property クラス分類コード() As Integer
  Get
   Return _ClassDivCodeValue
  End Get
  Set(value As Integer)
   _ClassDivCodeValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("クラス分類名称")> _
 Public Property クラス分類名() As String
  Get
   Return _ClassDivNameValue
  End Get
  Set(value As String)
   _ClassDivNameValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("特定保守管理区分コード")> _
 Public Property 特定保守管理区分コード() As Integer
  Get
   Return _EXMainteDivCodeValue
  End Get
  Set(value As Integer)
   _EXMainteDivCodeValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("特定保守管理区分名称")> _
 Public Property 特定保守管理区分名() As String
  Get
   Return _EXMainteDivNameValue
  End Get
  Set(value As String)
   _EXMainteDivNameValue = value
  End Set
 End Property
 <CategoryAttribute("管理情報"), _
 DescriptionAttribute("当該機器が使用する電気容量")> _
 Public Property 電気容量() As String
  Get
   Return _CapacitanceValue
  End Get
  Set(value As String)
   _CapacitanceValue = value
  End Set
 End Property

 <CategoryAttribute("診療科コード"), _
 DescriptionAttribute("当該機器を使用する診療科のコード")> _
 Public Property 診療科コード() As Integer()
  Get
   Return _DepartmentCodeValue
  End Get
  Set(value As Integer())
   _DepartmentCodeValue = value
   ' A Nothing code array clears the name array, and any other array rebuilds it at the same
   ' length. An empty array gives an empty name array and runs no lookups.
   If Not IsNothing(_DepartmentCodeValue) Then
    ReDim _DepartmentNameValue(_DepartmentCodeValue.Length - 1)
    For i As Integer = 0 To _DepartmentCodeValue.Length - 1
     Dim Temp As String
     ' Each department code is cast to enmMasterName and looked up in the department master. The
     ' resulting name lands at the same index as its code.
     Temp = M_ADO.ADO_GetNameByKey(CType(_DepartmentCodeValue(i), enmMasterName), enmマスタ.診療科マスタ)
     _DepartmentNameValue(i) = Temp
    Next
   Else
    _DepartmentNameValue = Nothing
   End If
  End Set
 End Property
 <CategoryAttribute("診療科コード名"), _
 DescriptionAttribute("当該機器を使用する診療科の名称")> _
 Public ReadOnly Property 診療科名() As String()
  Get
   Return _DepartmentNameValue
  End Get
 End Property

 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入年月日")> _
 Public Property 購入年月日() As String
  Get
   Return _DateOfPurchaseValue
  End Get
  Set(value As String)
   _DateOfPurchaseValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入価格")> _
 Public Property 購入価格() As Double
  Get
   Return _PurchasePriceValue
  End Get
  Set(value As Double)
   _PurchasePriceValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("定価")> _
 Public Property 定価() As Double
  Get
   Return _FixedPriceValue
  End Get
  Set(value As Double)
   _FixedPriceValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("経過年数")> _
 Public Property 経過年数() As Integer
  Get
   Return _PassedYearsValue
  End Get
  Set(value As Integer)
   _PassedYearsValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入者")> _
 Public Property 購入者() As String
  Get
   Return _BuyerValue
  End Get
  Set(value As String)
   _BuyerValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入依頼書存在フラグ")> _
 Public Property 購入依頼書存在フラグ() As Boolean
  Get
   Return _RequestDocExistFValue
  End Get
  Set(value As Boolean)
   _RequestDocExistFValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入依頼年月日")> _
 Public Property 購入依頼年月日() As String
  Get
   Return _DateOfRequestValue
  End Get
  Set(value As String)
   _DateOfRequestValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("購入依頼No")> _
 Public Property 購入依頼No() As String
  Get
   Return _RequestNoValue
  End Get
  Set(value As String)
   _RequestNoValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("稟議書存在フラグ")> _
 Public Property 稟議書存在フラグ() As Boolean
  Get
   Return _ExRequestDocExistFValue
  End Get
  Set(value As Boolean)
   _ExRequestDocExistFValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("稟議書年月日")> _
 Public Property 稟議書年月日() As String
  Get
   Return _DateOfExRequestValue
  End Get
  Set(value As String)
   _DateOfExRequestValue = value
  End Set
 End Property
 <CategoryAttribute("購入・償却情報"), _
 DescriptionAttribute("稟議書No")> _
 Public Property 稟議書No() As String
  Get
   Return _ExRequestNoValue
  End Get
  Set(value As String)
   _ExRequestNoValue = value
  End Set
 End Property
 <CategoryAttribute("廃棄情報"), _
 DescriptionAttribute("廃棄年月日")> _
 Public Property 廃棄年月日() As String
  Get
   Return _DateOfAbandonValue
  End Get
  Set(value As String)
   _DateOfAbandonValue = value
  End Set
 End Property
 <CategoryAttribute("廃棄情報"), _
 DescriptionAttribute("廃棄済フラグ")> _
 Public Property 廃棄済フラグ() As Boolean
  Get
   Return _AbondonmentFValue
  End Get
  Set(value As Boolean)
   _AbondonmentFValue = value
  End Set
 End Property
 <CategoryAttribute("廃棄情報"), _
 DescriptionAttribute("マニフェスト存在フラグ")> _
 Public Property マニフェスト存在フラグ() As Boolean
  Get
   Return _ManifestoExistFValue
  End Get
  Set(value As Boolean)
   _ManifestoExistFValue = value
  End Set
 End Property
 <CategoryAttribute("廃棄情報"), _
 DescriptionAttribute("マニフェストNo")> _
 Public Property マニフェストNo() As String
  Get
   Return _ManifestoNoValue
  End Get
  Set(value As String)
   _ManifestoNoValue = value
  End Set
 End Property
 <CategoryAttribute("保守情報1"), _
 DescriptionAttribute("メンテナンス担当者コード")> _
 Public Property メンテナンス担当者コード() As Integer
  Get
   Return _MainteUserCodeValue
  End Get
  Set(value As Integer)
   _MainteUserCodeValue = value
  End Set
 End Property
 <CategoryAttribute("保守情報1"), _
 DescriptionAttribute("メンテナンス担当者名")> _
 Public Property メンテナンス担当者名() As String
  Get
   Return _MainteUserNameValue
  End Get
  Set(value As String)
   _MainteUserNameValue = value
  End Set
 End Property

 <CategoryAttribute("保守情報1"), _
 DescriptionAttribute("年間保守契約有無")> _
 Public Property 年間保守契約有無() As Boolean
  Get
   Return _YearlyMainteValue
  End Get
  Set(value As Boolean)
   _YearlyMainteValue = value
  End Set
 End Property
 <CategoryAttribute("保守情報1"), _
 DescriptionAttribute("年間保守費用")> _
 Public Property 年間保守費用() As Double
  Get
   Return _MaintenanceCostValue
  End Get
  Set(value As Double)
   _MaintenanceCostValue = value
  End Set
 End Property
 <CategoryAttribute("保守情報1"), _
 DescriptionAttribute("保守費用累計")> _
 Public Property 保守費用累計() As Double
  Get
   Return _AmountOfMaintenanceCostValue
  End Get
  Set(value As Double)
   _AmountOfMaintenanceCostValue = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("nヶ月毎点検")> _
  Public Property nヶ月毎点検() As Long
  Get
   Return _CheckCycleValueB
  End Get
  Set(value As Long)
   _CheckCycleValueB = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("前回定期点検実施日")> _
  Public Property 前回定期点検実施日() As Date
  Get
   Return _LastCheckValueB
  End Get
  Set(value As Date)
   _LastCheckValueB = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("次回定期点検実施日(院内点検)")> _
  Public Property 次回定期点検予定日_院内() As Date
  Get
   Return _DateOfNextCheckB_SelfCheck
  End Get
  Set(value As Date)
   _DateOfNextCheckB_SelfCheck = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("次回定期点検実施日(院内点検以外)")> _
  Public Property 次回定期点検実施日() As Date
  Get
   Return _DateOfNextPeriodicCheckValue
  End Get
  Set(value As Date)
   _DateOfNextPeriodicCheckValue = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("次回点検アラート")> _
  Public Property 次回点検アラート() As Boolean
  Get
   Return _NextCheckAlertValue
  End Get
  Set(value As Boolean)
   _NextCheckAlertValue = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("現運転時間")> _
  Public Property 現運転時間() As Long
  Get
   Return _OperatingTimeValue
  End Get
  Set(value As Long)
   _OperatingTimeValue = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("一定時間運転毎の定期点検")> _
  Public Property n時間運転毎点検() As Long
  Get
   Return _CheckCycleValueA
  End Get
  Set(value As Long)
   _CheckCycleValueA = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("前回点検時運転時間")> _
  Public Property 前回点検時運転時間() As Long
  Get
   Return _LastCheckValueA
  End Get
  Set(value As Long)
   _LastCheckValueA = value
  End Set
 End Property

 <CategoryAttribute("資産情報"), _
 DescriptionAttribute("資産区分コード")> _
 Public Property 資産区分コード() As Integer
  Get
   Return _PropertyDivisionCodeValue
  End Get
  Set(value As Integer)
   _PropertyDivisionCodeValue = value
  End Set
 End Property
 <CategoryAttribute("資産情報"), _
 DescriptionAttribute("資産区分名称")> _
 Public Property 資産区分名称() As String
  Get
   Return _PropertyDivisionValue
  End Get
  Set(value As String)
   _PropertyDivisionValue = value
  End Set
 End Property
 <CategoryAttribute("資産情報"), _
 DescriptionAttribute("耐用年数")> _
 Public Property 耐用年数() As Integer
  Get
   Return _LifeValue
  End Get
  Set(value As Integer)
   _LifeValue = value
  End Set
 End Property
 <CategoryAttribute("資産情報"), _
 DescriptionAttribute("レンタル期限")> _
 Public Property レンタル期限() As Date
  Get
   Return _RentalLimitDate
  End Get
  Set(value As Date)
   _RentalLimitDate = value
  End Set
 End Property
 <CategoryAttribute("ステータス情報"), _
 DescriptionAttribute("ステータス")> _
 Friend Property ステータス() As enmステータス
  Get
   ' The status is stored as an Integer and cast back to the enum on read. A raw value assigned
   ' directly to _StatusValue, as Init does, comes back as whatever enum member shares that
   ' number.
   Return CType(_StatusValue, enmステータス)
  End Get
  Set(value As enmステータス)
   _StatusValue = CInt(value)
   ' Keeps the display name in step with the status code. ステータス名 is read-only, so only this setter
   ' refreshes it.
   _StatusNameValue = M_Common.CMN_GetStatusName(value)
  End Set
 End Property

 <CategoryAttribute("ステータス情報"), _
  DescriptionAttribute("ステータス名")> _
  Friend ReadOnly Property ステータス名() As String
  Get
   Return _StatusNameValue
  End Get
 End Property

 <CategoryAttribute("ステータス情報"), _
 DescriptionAttribute("ステータス開始日")> _
 Public Property ステータス開始日() As Date
  Get
   Return _DateOfStatusStartValue
  End Get
  Set(value As Date)
   _DateOfStatusStartValue = value
  End Set
 End Property
 <CategoryAttribute("ステータス情報"), _
 DescriptionAttribute("メーカ修理中フラグ")> _
 Public Property メーカ修理中フラグ() As Boolean
  Get
   Return _MakerMaintenanceF
  End Get
  Set(value As Boolean)
   _MakerMaintenanceF = value
  End Set
 End Property

 <CategoryAttribute("登録情報"), _
 DescriptionAttribute("登録年月日")> _
 Public Property 登録年月日() As Date
  Get
   Return _DateOfRegistrationValue
  End Get
  Set(value As Date)
   _DateOfRegistrationValue = value
  End Set
 End Property
 <CategoryAttribute("登録情報"), _
 DescriptionAttribute("備考")> _
 Public Property 備考() As String
  Get
   Return _MemoValue
  End Get
  Set(value As String)
   _MemoValue = value
  End Set
 End Property
 <CategoryAttribute("登録情報"), _
 DescriptionAttribute("登録者ユーザコード")> _
 Public Property 登録者ユーザコード() As Integer
  Get
   Return _UserCodeValue
  End Get
  Set(value As Integer)
   _UserCodeValue = value
  End Set
 End Property
 <CategoryAttribute("登録情報"), _
 DescriptionAttribute("登録ユーザ名")> _
 Public Property 登録ユーザ名() As String
  Get
   Return _UserNameValue
  End Get
  Set(value As String)
   _UserNameValue = value
  End Set
 End Property
 <CategoryAttribute("登録情報"), _
 DescriptionAttribute("登録ログイン名")> _
 Public Property 登録ログイン名() As String
  Get
   Return _LoginNameValue
  End Get
  Set(value As String)
   _LoginNameValue = value
  End Set
 End Property

 <CategoryAttribute("定期点検"), _
 DescriptionAttribute("nヶ月毎点検")> _
  Public Property 定期点検区分ID() As Integer()
  Get
   Return _MemoID
  End Get
  Set(value As Integer())
   _MemoID = value
  End Set
 End Property

 <CategoryAttribute("定期点検"), _
 DescriptionAttribute("nヶ月毎点検")> _
 Public Property 定期点検区分名称() As String()
  Get
   Return _MemoDivision
  End Get
  Set(value As String())
   _MemoDivision = value
  End Set
 End Property

 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("nヶ月毎点検")> _
  Public Property nヶ月毎点検間隔() As Integer()
  Get
   Return _CheckIntervalB
  End Get
  Set(value As Integer())
   _CheckIntervalB = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("nヶ月毎点検")> _
  Public Property nヶ月毎点検前回実施日() As Date()
  Get
   Return _DateOfLastCheckedB
  End Get
  Set(value As Date())
   _DateOfLastCheckedB = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("nヶ月毎点検")> _
  Public Property nヶ月毎点検次回予定日() As Date()
  Get
   Return _DateOfNextCheckB
  End Get
  Set(value As Date())
   _DateOfNextCheckB = value
  End Set
 End Property

 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("nヶ月毎点検")> _
  Friend Property nヶ月毎点検アラート() As enm点検アラート()
  Get
   Return _AlertB
  End Get
  Set(value As enm点検アラート())
   _AlertB = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("一定時間運転毎の定期点検")> _
  Friend Property n時間運転毎点検アラート() As enm点検アラート
  Get
   Return _AlertA
  End Get
  Set(value As enm点検アラート)
   _AlertA = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("警告状態")> _
  Friend Property 定期点検アラート() As enm点検アラート
  Get
   Return _PeriodicCheckAlert
  End Get
  Set(value As enm点検アラート)
   _PeriodicCheckAlert = value
  End Set
 End Property
 <CategoryAttribute("定期点検"), _
  DescriptionAttribute("警告状態")> _
 Public ReadOnly Property 定期点検警告メッセージ() As String
  Get
   Return _PeriodicCheckAlertMessage
  End Get
 End Property

 <CategoryAttribute("その他"), _
  DescriptionAttribute("感染症フラグ")> _
 Public Property 感染症フラグ() As Boolean
  Get
   Return _BiohazardFlag
  End Get
  Set(ByVal blnNewValue As Boolean)
   _BiohazardFlag = blnNewValue
  End Set
 End Property

 <CategoryAttribute("その他"), _
 DescriptionAttribute("ユーザ任意追加項目")> _
 Friend Property 汎用項目() As typAddtionalInfo
  Get
   Return _AdditionalInfo
  End Get
  Set(value As typAddtionalInfo)
   _AdditionalInfo = value
  End Set
 End Property
#End Region

#Region "public Functions"
 Public Sub Init()
  ' Goes through the property rather than the field. Because the value is False, no key is
  ' generated; the explicit blanking of _KanriNoValue on the next line then clears any earlier
  ' key.
  IsAddNew = False
  _KanriNoValue = ""
  _EquipPictPathValue = ""
  _EquipName = ""
  ' Code fields chosen from lists are reset to SELECTVAL_CONFIRM instead of 0. Model, asset,
  ' status and user codes are reset to 0.
  _MakerCodeValue = SELECTVAL_CONFIRM
  _MakerNameValue = ""
  _SupplyerCodeValue = SELECTVAL_CONFIRM
  _SupplyerNameValue = ""
  _CategoryCodeValue = ""
  _CategoryNameValue = ""
  _CategoryCodeSub1Value = ""
  _CategoryNameSub1Value = ""
  _CategoryCodeSub2Value = ""
  _CategoryNameSub2Value = ""
  _ModelCodeValue = 0
  _ModelNameValue = ""
  _CheckAfterReturnValue = False
  _SeqValue = 0
  _LotNoValue = ""
  _ParentCodeValue = ""
  _HPBihinNo = ""
  _SPDHinCode = ""
  _JANCodeValue = ""
  _ApprovalNoValue = ""
  _FacilityCode = SELECTVAL_CONFIRM
  _FacilityName = ""
  _ManagementPostCodeValue = SELECTVAL_CONFIRM
  _ManagementPostNameValue = ""
  _DispositionPostCodeValue = SELECTVAL_CONFIRM
  _DispositionPostNameValue = ""
  _ClassDivCodeValue = SELECTVAL_CONFIRM
  _ClassDivNameValue = ""
  _EXMainteDivCodeValue = SELECTVAL_CONFIRM
  _EXMainteDivNameValue = ""
  _CapacitanceValue = ""

  _ArticleCodeValue = 0               '20120119 ADD start 
  _ArticleClassValue = "0"             '20120119 ADD end

  ' The purchase and request dates are text fields, so they default to today's date formatted
  ' "yyyy/MM/dd". PeriodicCheckBIntervals_Get later converts the purchase date back to a Date with
  ' CType.
  _DateOfPurchaseValue = Format(Today, "yyyy/MM/dd")
  _PurchasePriceValue = 0
  _FixedPriceValue = 0
  _PassedYearsValue = 0
  _BuyerValue = ""
  _RequestDocExistFValue = False
  _DateOfRequestValue = Format(Today, "yyyy/MM/dd")
  _RequestNoValue = ""
  _ExRequestDocExistFValue = False
  _DateOfExRequestValue = Format(Today, "yyyy/MM/dd")
  _ExRequestNoValue = ""
  _DateOfAbandonValue = ""
  _AbondonmentFValue = False
  _ManifestoExistFValue = False
  _ManifestoNoValue = ""
  _MainteUserCodeValue = SELECTVAL_CONFIRM
  _MainteUserNameValue = ""

  _YearlyMainteValue = False
  _MaintenanceCostValue = 0
  _AmountOfMaintenanceCostValue = 0
  _CheckCycleValueB = 0
  _DateOfNextPeriodicCheckValue = Nothing
  _NextCheckAlertValue = False
  _OperatingTimeValue = 0
  _CheckCycleValueA = 0
  _LastCheckValueA = 0

  '定直間隔、アラート
  Me._MemoID = Nothing
  ' Setting these arrays to Nothing means PeriodicCheckAlerts_Get fails on _MemoID.Length if it
  ' runs before PeriodicCheckBIntervals_Get rebuilds them.
  Me._MemoDivision = Nothing
  Me._DateOfLastCheckedB = Nothing
  Me._DateOfNextCheckB = Nothing
  Me._AlertB = Nothing
  ' Resets the hour-based and overall alerts to no alert. The message text is left as it was until
  ' the next PeriodicCheckAlerts_Get.
  Me._AlertA = enm点検アラート.アラートなし
  Me._PeriodicCheckAlert = enm点検アラート.アラートなし

  _PropertyDivisionCodeValue = 0
  _PropertyDivisionValue = ""
  _LifeValue = 0
  _RentalLimitDate = Nothing
  _StatusValue = 0
  _DateOfStatusStartValue = Nothing
  ' The registration date is a Date field, so it takes Today directly rather than a formatted
  ' string.
  _DateOfRegistrationValue = Today
  _MakerMaintenanceF = False
  _MemoValue = ""
  _UserCodeValue = 0
  _UserNameValue = ""
  _LoginNameValue = ""
  _BiohazardFlag = False

  ' Blanks every free-form slot of the additional-info value one by one.
  _AdditionalInfo.AdditionalInfoValue1 = ""
  _AdditionalInfo.AdditionalInfoValue2 = ""
  _AdditionalInfo.AdditionalInfoValue3 = ""
  _AdditionalInfo.AdditionalInfoValue4 = ""
  _AdditionalInfo.AdditionalInfoValue5 = ""
  _AdditionalInfo.AdditionalInfoValue6 = ""
  _AdditionalInfo.AdditionalInfoValue7 = ""
  _AdditionalInfo.AdditionalInfoValue8 = ""
  _AdditionalInfo.AdditionalInfoValue9 = ""
  _AdditionalInfo.AdditionalInfoValue10 = ""

 End Sub

#Region "点検関連プロシージャ"
 '1機器に対し、複数回数のための定期点検項目の情報を取得する
 Public Sub PeriodicCheckBIntervals_Get()
  ' Replaces all six parallel arrays with one-slot arrays. Slot 0 always holds the built-in
  ' periodic check, and the stored-procedure rows are appended after it.
  Me._MemoID = New Integer(0 To 0) {}
  Me._MemoDivision = New String(0 To 0) {}
  Me._CheckIntervalB = New Integer(0 To 0) {}
  Me._DateOfLastCheckedB = New Date(0 To 0) {}
  Me._DateOfNextCheckB = New Date(0 To 0) {}
  Me._AlertB = New enm点検アラート(0 To 0) {}

  '定期点検があらかじめ存在するため、デフォルトとして定期点検を表示
  _MemoID(0) = 1
  ' Gives slot 0 the fixed check-division ID 1 and fetches its name from the periodic-check
  ' division master.
  _MemoDivision(0) = M_ADO.ADO_GetNameByKey(CType(_MemoID(0), enmMasterName), enmマスタ.定期点検区分マスタ)
  ' Narrows the Long month cycle to Integer with CInt. This throws OverflowException if the cycle
  ' exceeds the Integer range.
  _CheckIntervalB(0) = CInt(_CheckCycleValueB)
  _DateOfLastCheckedB(0) = Me._LastCheckValueB
  '次回予定日入力ある場合は予定日を設定
  '次回予定日ない場合は、最終実施日があるなら、次回予定日に最終実施日 + 点検間隔を設定
  '次回予定日ない場合は、最終実施日もないなら、次回予定日に購入年月日 + 点検間隔
  If Me._DateOfNextCheckB_SelfCheck = Nothing Then
   ' A Date compared with Nothing tests for the default Date value, so "no last check" means the
   ' field was never given a real date.
   If Me._DateOfLastCheckedB(0) = Nothing Then
    ' With no explicit next date and no last check, the purchase date string is parsed and the
    ' month cycle is added to it. For example, a cycle of 6 gives the same day number six months
    ' after purchase. An empty or unparsable purchase string makes the conversion throw.
    _DateOfNextCheckB(0) = CType(DateAdd(DateInterval.Month, _CheckCycleValueB, CType(_DateOfPurchaseValue, Date)), Date)
   Else
    ' DateAdd with months clamps to the end of a shorter month, so a last check on the 31st plus
    ' one month can land on the 30th or earlier.
    _DateOfNextCheckB(0) = CType(DateAdd(DateInterval.Month, _CheckCycleValueB, Me._DateOfLastCheckedB(0)), Date)
   End If
  Else
   _DateOfNextCheckB(0) = Me._DateOfNextCheckB_SelfCheck
  End If

  Dim ds As New DataSet
  Dim count As Integer

  Dim PCISearchInfo As New PeriodicCheckIntervalMasterInfo
  ' Searches the interval master by this device's management number in equipment mode. A blank
  ' number simply sends a blank code.
  PCISearchInfo.Code = _KanriNoValue
  PCISearchInfo.Mode = enmPeriodicCheckIntervalMaster.M_Equipment

  ' Fills ds from the stored procedure. Only Tables(0) is read below, so the procedure must return
  ' at least one result table.
  count = M_ADO.ADO_GetDatasetFromSPWithParams(ds, enmStoredProcWithParams.定期点検間隔, CType(PCISearchInfo, Object))
  '定期点検間隔件数が以下のカウンタに代入
  If ds.Tables(0).Rows.Count > 0 Then
   ' Row j of the result is stored at index j+1 because slot 0 is already taken. For example,
   ' three rows produce arrays with indexes 0 to 3.
   For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
    ' ReDim Preserve grows each array by one slot per row and keeps the earlier entries. All six
    ' arrays are grown together so their lengths stay equal.
    ReDim Preserve _MemoID(j + 1)
    ReDim Preserve _MemoDivision(j + 1)
    ReDim Preserve _CheckIntervalB(j + 1)
    ReDim Preserve _DateOfLastCheckedB(j + 1)
    ReDim Preserve _DateOfNextCheckB(j + 1)
    ReDim Preserve _AlertB(j + 1)
    _MemoID(j + 1) = CType(ds.Tables(0).Rows(j).Item("MemoID"), Integer)
    ' The name lookup casts the row's MemoID to enmMasterName, the same pattern used for slot 0
    ' and for department codes.
    _MemoDivision(j + 1) = M_ADO.ADO_GetNameByKey(CType(ds.Tables(0).Rows(j).Item("MemoID"), enmMasterName), enmマスタ.定期点検区分マスタ)
    _CheckIntervalB(j + 1) = CType(ds.Tables(0).Rows(j).Item("PeriodicCheckInterval"), Integer)
    ' A database null for the last check date becomes the default Date. The next-date rule below
    ' treats that default as "never checked".
    If Not IsDBNull(ds.Tables(0).Rows(j).Item("DateOfLastChecked")) Then
     _DateOfLastCheckedB(j + 1) = CType(ds.Tables(0).Rows(j).Item("DateOfLastChecked"), Date)
    Else
     _DateOfLastCheckedB(j + 1) = Nothing
    End If
    '次回予定日があるなら次回予定日を
    '次回予定日がない場合で、前回実施日があるなら前回実施日に点検間隔を加算
    '次回予定日がない場合で、前回実施日がないなら、購入日付に点検間隔を加算
    If Not IsDBNull(ds.Tables(0).Rows(j).Item("DateOfNextCheck")) Then
     _DateOfNextCheckB(j + 1) = CType(ds.Tables(0).Rows(j).Item("DateOfNextCheck"), Date)
    ElseIf _DateOfLastCheckedB(j + 1) <> Nothing Then
     ' The interval is read again from the row as a Double for DateAdd. For example, an interval
     ' of 12 from a last check gives the same day number one year later.
     _DateOfNextCheckB(j + 1) = CType(DateAdd(DateInterval.Month, CDbl(ds.Tables(0).Rows(j).Item("PeriodicCheckInterval")), _DateOfLastCheckedB(j + 1)), Date)
    Else
     _DateOfNextCheckB(j + 1) = CType(DateAdd(DateInterval.Month, CDbl(ds.Tables(0).Rows(j).Item("PeriodicCheckInterval")), CType(_DateOfPurchaseValue, Date)), Date)
    End If
   Next
  End If

  ' Disposes the DataSet only after all needed values have been copied into the arrays.
  If Not IsNothing(ds) Then
   ds.Dispose()
   ds = Nothing
  End If

 End Sub

 '点検警告表示
 Public Sub PeriodicCheckAlerts_Get()

  ' Clears the message so that each call reports only the alerts found in that call.
  _PeriodicCheckAlertMessage = ""

  Dim B_Temp As enm点検アラート

  ' The hour-based check alerts only when the cycle is positive and the operating time has passed
  ' the last-check time plus the cycle. For example, a last check at 1000, a cycle of 500 and a
  ' current time of 1501 gives overdue, while 1500 does not. Broken (故障) and rental-expired
  ' (レンタル期限切れ) devices never raise this alert.
  If (Me._CheckCycleValueA > 0 AndAlso (Me._LastCheckValueA + Me._CheckCycleValueA) < Me._OperatingTimeValue) And
      Me._StatusValue <> CInt(enmステータス.故障) And Me._StatusValue <> CInt(enmステータス.レンタル期限切れ) Then
   ' The hour-based check can only be overdue or have no alert; it never reports the due or
   ' approaching levels.
   _AlertA = enm点検アラート.点検時期超過
   _PeriodicCheckAlertMessage = "「一定運転時間毎点検」の時期を超過しています。" & ControlChars.CrLf
  Else
   _AlertA = enm点検アラート.アラートなし
  End If

  ' Walks the parallel arrays by _MemoID's length, so all six must already exist with equal size.
  ' PeriodicCheckBIntervals_Get guarantees this; calling this method first throws on the Nothing
  ' array.
  For i As Integer = 0 To _MemoID.Length - 1
   ' Entries with a zero interval, like devices in the broken or rental-expired status, always get
   ' no alert.
   If _CheckIntervalB(i) > 0 And Me._StatusValue <> CInt(enmステータス.故障) And Me._StatusValue <> CInt(enmステータス.レンタル期限切れ) Then
    ' Compares only the date parts. A next date equal to today counts as due (到来), while any
    ' earlier date counts as overdue (超過).
    If _DateOfNextCheckB(i).Date = Today.Date Then
     _AlertB(i) = enm点検アラート.点検時期到来
     _PeriodicCheckAlertMessage &= "「" & _MemoDivision(i) & "」の時期が到来しました。" & ControlChars.CrLf
    ElseIf _DateOfNextCheckB(i).Date < Today.Date Then
     _AlertB(i) = enm点検アラート.点検時期超過
     _PeriodicCheckAlertMessage &= "「" & _MemoDivision(i) & "」の時期を超過しています。" & ControlChars.CrLf
    ElseIf Not DateAdd(DateInterval.Month, CDbl(ALERTInfo.BeforeLimit) * -1, _DateOfNextCheckB(i)).Date > Today.Date Then
     _AlertB(i) = enm点検アラート.点検時期接近
     _PeriodicCheckAlertMessage &= "「" & _MemoDivision(i) & "」の時期が近づいています。" & ControlChars.CrLf
    Else
     _AlertB(i) = enm点検アラート.アラートなし
    End If
   Else
    _AlertB(i) = enm点検アラート.アラートなし
   End If
  Next

  ' Folds the per-entry alerts into one level, starting from no alert.
  B_Temp = enm点検アラート.アラートなし
  For i As Integer = 0 To _AlertB.Length - 1
   ' An overdue entry is the highest level, so the loop stops at the first one found.
   If _AlertB(i) = enm点検アラート.点検時期超過 Then
    B_Temp = _AlertB(i)
    Exit For
   End If

   ' Due outranks approaching. Once B_Temp is due, a later approaching entry cannot lower it, and
   ' an approaching entry sets B_Temp only while nothing higher has been seen.
   If _AlertB(i) = enm点検アラート.点検時期到来 Then
    B_Temp = enm点検アラート.点検時期到来
   ElseIf _AlertB(i) = enm点検アラート.点検時期接近 AndAlso Not B_Temp = enm点検アラート.点検時期到来 Then
    B_Temp = enm点検アラート.点検時期接近
   End If
  Next

  ' An overdue result from either the hour-based check or any month-based entry makes the overall
  ' alert overdue. Otherwise the folded month-based level decides, because the hour-based check
  ' never gives a level between overdue and none.
  If (_AlertA = enm点検アラート.点検時期超過) Or (B_Temp = enm点検アラート.点検時期超過) Then
   _PeriodicCheckAlert = enm点検アラート.点検時期超過
  Else
   _PeriodicCheckAlert = B_Temp
  End If

 End Sub

#End Region

#End Region

End Class
