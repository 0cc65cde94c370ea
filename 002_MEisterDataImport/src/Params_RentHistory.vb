''' <summary>
''' Holds the values of one equipment rent-history record, ready to be filled and read by other
''' code. It covers the item's identity and three-level classification, supplier and maker,
''' placement, status, rent and return dates, borrower and returner, the DiseaseCode/DiseaseName
''' pair, and two mode flags. Each property is a plain get/set over its own private field, with no
''' validation and no lookups, so a code and its matching name stay consistent only if the caller
''' sets both. Init gives the reset state: codes -1, text empty, flags False and dates the default
''' Date value. An instance built without Init instead has Nothing strings and zero numbers.
''' </summary>
Public Class Params_RentHistory

    ''' <summary>「新規モード」フラグ</summary>
    Private _IsAddNew As Boolean
    ''' <summary>貸出履歴更新フラグ(設置機器台帳を更新せず、貸出履歴だけを更新)</summary>
    Private _HistoryOnlyUpdate As Boolean

    ''' <summary>貸出ID</summary>
    Private _RentIDValue As Long
    ''' <summary>管理No</summary>
    Private _EquipCodeValue As String
    ''' <summary>親機器の管理No</summary>
    Private _ParentCodeValue As String
    ''' <summary>SPDと紐付けする為の共通商品コード</summary>
    Private _SPD_CommodityCodeValue As String
    ''' <summary>物品番号(商品コード)</summary>
    Private _BihinNoValue As String
    ''' <summary>機器名称</summary>
    Private _EquipNameValue As String
    ''' <summary>機器画像</summary>
    Private _EquipPictValue As String

    ''' <summary>大分類コード</summary>
    Private _CategoryCodeValue As String
    ''' <summary>大分類名</summary>
    Private _CategoryNameValue As String
    ''' <summary>中分類コード</summary>
    Private _CategoryCodeSub1Value As String
    ''' <summary>中分類名</summary>
    Private _CategoryNameSub1Value As String
    ''' <summary>小分類コード</summary>
    Private _CategoryCodeSub2Value As String
    ''' <summary>小分類名</summary>
    Private _CategoryNameSub2Value As String

    ''' <summary>機種コード</summary>
    Private _ModelCodeValue As String
    ''' <summary>形名</summary>
    Private _ModelValue As String

    ''' <summary>シリアル</summary>
    Private _SeqNoValue As Integer
    ''' <summary>ロットNo</summary>
    Private _LotNoValue As String

    ''' <summary>仕入先コード</summary>
    Private _SupplierCodeValue As Integer
    ''' <summary>仕入先名</summary>
    Private _SupplierNameValue As String
    ''' <summary>仕入先かな</summary>
    Private _SupplierKanaValue As String
    ''' <summary>メーカーコード</summary>
    Private _MakerCodeValue As Long
    ''' <summary>メーカー名</summary>
    Private _MakerNameValue As String
    ''' <summary>メーカーかな</summary>
    Private _MakerKanaValue As String

    ''' <summary>管理区分コード</summary>
    Private _ManagementPostCodeValue As Integer
    ''' <summary>管理区分名</summary>
    Private _ManagementPostNameValue As String
    ''' <summary>配置区分コード</summary>
    Private _DispositionPostCodeValue As Integer
    ''' <summary>配置区分名</summary>
    Private _DispositionPostNameValue As String
    ''' <summary>配置科コード</summary>
    Private _DepartmentCodeValue As Integer
    ''' <summary>配置科名</summary>
    Private _DepartmentNameValue As String

    ''' <summary>現在の状況(機器の稼働状況)</summary>
    Private _StatusCodeValue As Integer
    ''' <summary>現在の状況名</summary>
    Private _StatusNameValue As String

    ''' <summary>貸出日</summary>
    Private _DateOfRentValue As Date
    ''' <summary>返却予定日</summary>
    Private _DateOfReturnExpValue As Date
    ''' <summary>返却日</summary>
    Private _DateOfReturnValue As Date

    ''' <summary>貸出完了フラグ</summary>
    Private _ReturnedFlagValue As Boolean

    ''' <summary>借受ユーザーコード</summary>
    Private _UserCodeValue As Integer
    ''' <summary>借受ユーザー名</summary>
    Private _UserNameValue As String

    ''' <summary>貸出備考</summary>
    Private _MemoValue As String

    ''' <summary>返却ユーザーコード</summary>
    Private _UserCodeValue_Return As Integer
    ''' <summary>返却ユーザー名</summary>
    Private _UserNameValue_Return As String

    ''' <summary>借受理由ID</summary>
    Private _DiseaseCode As Integer
    ''' <summary>借受理由名</summary>
    Private _DiseaseName As String

    ''' <summary>データ登録日時</summary>
    Private _DateOfRegister As Date

    ''' <summary>データ更新日時</summary>
    Private _DateOfUpdate As Date

    ''' <summary>「新規モード」フラグ</summary>
    Public Property IsAddNew() As Boolean
        Get
            ' Defaults to False both on a fresh instance and after Init.
            Return _IsAddNew
        End Get
        Set(ByVal Value As Boolean)
            _IsAddNew = Value
        End Set
    End Property

    ''' <summary>貸出履歴更新フラグ(設置機器台帳を更新せず、貸出履歴だけを更新)</summary>
    Public Property HistoryOnlyUpdate() As Boolean
        Get
            Return _HistoryOnlyUpdate
        End Get
        Set(ByVal Value As Boolean)
            ' This flag and IsAddNew are separate fields, and the class does not stop both from
            ' being True at the same time.
            _HistoryOnlyUpdate = Value
        End Set
    End Property


    ''' <summary>貸出ID</summary>
    Public Property RentID() As Long
        Get
            ' Reads -1 after Init but 0 on an instance that was never initialised, so code that
            ' tests for -1 depends on Init having run first.
            Return _RentIDValue
        End Get
        Set(ByVal Value As Long)
            _RentIDValue = Value
        End Set
    End Property

    ''' <summary>管理No</summary>
    Public Property EquipCode() As String
        Get
            ' Returns Nothing rather than an empty string until Init or the setter has run,
            ' because the field has no initializer.
            Return _EquipCodeValue
        End Get
        Set(ByVal Value As String)
            _EquipCodeValue = Value
        End Set
    End Property

    ''' <summary>親機器の管理No</summary>
    Public Property ParentCode() As String
        Get
            ' Becomes an empty string after Init, so "no parent" and "never set" look the same
            ' once Init has run.
            Return _ParentCodeValue
        End Get
        Set(ByVal Value As String)
            _ParentCodeValue = Value
        End Set
    End Property

    ''' <summary>SPDと紐付けする為の共通商品コード</summary>
    Public Property SPD_CommodityCode() As String
        Get
            Return _SPD_CommodityCodeValue
        End Get
        Set(ByVal Value As String)
            _SPD_CommodityCodeValue = Value
        End Set
    End Property

    ''' <summary>物品番号(商品コード)</summary>
    Public Property BihinNo() As String
        Get
            ' Kept as text, so the value comes back exactly as it was assigned, with no numeric
            ' conversion.
            Return _BihinNoValue
        End Get
        Set(ByVal Value As String)
            _BihinNoValue = Value
        End Set
    End Property

    ''' <summary>機器名称</summary>
    Public Property EquipName() As String
        Get
            Return _EquipNameValue
        End Get
        Set(ByVal Value As String)
            _EquipNameValue = Value
        End Set
    End Property

    ''' <summary>機器画像</summary>
    Public Property EquipPict() As String
        Get
            Return _EquipPictValue
        End Get
        Set(ByVal Value As String)
            _EquipPictValue = Value
        End Set
    End Property

    ''' <summary>大分類コード</summary>
    Public Property CategoryCode() As String
        Get
            Return _CategoryCodeValue
        End Get
        Set(ByVal Value As String)
            ' Setting a code does not refresh CategoryName; each of the three classification
            ' levels is two unrelated fields that the caller must keep in step.
            _CategoryCodeValue = Value
        End Set
    End Property

    ''' <summary>大分類名</summary>
    Public Property CategoryName() As String
        Get
            Return _CategoryNameValue
        End Get
        Set(ByVal Value As String)
            _CategoryNameValue = Value
        End Set
    End Property

    ''' <summary>中分類コード</summary>
    Public Property CategoryCodeSub1() As String
        Get
            Return _CategoryCodeSub1Value
        End Get
        Set(ByVal Value As String)
            _CategoryCodeSub1Value = Value
        End Set
    End Property

    ''' <summary>中分類名</summary>
    Public Property CategoryNameSub1() As String
        Get
            Return _CategoryNameSub1Value
        End Get
        Set(ByVal Value As String)
            _CategoryNameSub1Value = Value
        End Set
    End Property

    ''' <summary>小分類コード</summary>
    Public Property CategoryCodeSub2() As String
        Get
            Return _CategoryCodeSub2Value
        End Get
        Set(ByVal Value As String)
            _CategoryCodeSub2Value = Value
        End Set
    End Property

    ''' <summary>小分類名</summary>
    Public Property CategoryNameSub2() As String
        Get
            Return _CategoryNameSub2Value
        End Get
        Set(ByVal Value As String)
            _CategoryNameSub2Value = Value
        End Set
    End Property

    ''' <summary>機種コード</summary>
    Public Property ModelCode() As String
        Get
            Return _ModelCodeValue
        End Get
        Set(ByVal Value As String)
            _ModelCodeValue = Value
        End Set
    End Property

    ''' <summary>機種名(形名)</summary>
    Public Property Model() As String
        Get
            Return _ModelValue
        End Get
        Set(ByVal Value As String)
            _ModelValue = Value
        End Set
    End Property

    ''' <summary>シリアルNo</summary>
    Public Property SeqNo() As Integer
        Get
            Return _SeqNoValue
        End Get
        Set(ByVal Value As Integer)
            ' Init resets this to 0, unlike the -1 it uses for the code fields, so here 0 is the
            ' unset value.
            _SeqNoValue = Value
        End Set
    End Property

    ''' <summary>ロットNo</summary>
    Public Property LotNo() As String
        Get
            Return _LotNoValue
        End Get
        Set(ByVal Value As String)
            _LotNoValue = Value
        End Set
    End Property

    ''' <summary>仕入先コード</summary>
    Public Property SupplierCode() As Integer
        Get
            Return _SupplierCodeValue
        End Get
        Set(ByVal Value As Integer)
            ' Init sets -1. The field is Integer while MakerCode is Long, so only the maker code
            ' can hold values above Integer.MaxValue.
            _SupplierCodeValue = Value
        End Set
    End Property

    ''' <summary>仕入先名</summary>
    Public Property SupplierName() As String
        Get
            Return _SupplierNameValue
        End Get
        Set(ByVal Value As String)
            _SupplierNameValue = Value
        End Set
    End Property

    ''' <summary>仕入先(ふりがな)</summary>
    Public Property SupplierKana() As String
        Get
            Return _SupplierKanaValue
        End Get
        Set(ByVal Value As String)
            _SupplierKanaValue = Value
        End Set
    End Property

    ''' <summary>メーカーコード</summary>
    Public Property MakerCode() As Long
        Get
            ' Long, unlike the Integer supplier, placement and user codes; Init sets -1 here as
            ' well.
            Return _MakerCodeValue
        End Get
        Set(ByVal Value As Long)
            _MakerCodeValue = Value
        End Set
    End Property

    ''' <summary>メーカー名</summary>
    Public Property MakerName() As String
        Get
            Return _MakerNameValue
        End Get
        Set(ByVal Value As String)
            _MakerNameValue = Value
        End Set
    End Property

    ''' <summary>メーカー(ふりがな)</summary>
    Public Property MakerKana() As String
        Get
            Return _MakerKanaValue
        End Get
        Set(ByVal Value As String)
            _MakerKanaValue = Value
        End Set
    End Property

    ''' <summary>管理区分コード</summary>
    Public Property ManagementPostCode() As Integer
        Get
            Return _ManagementPostCodeValue
        End Get
        Set(ByVal Value As Integer)
            _ManagementPostCodeValue = Value
        End Set
    End Property

    ''' <summary>管理区分名</summary>
    Public Property ManagementPostName() As String
        Get
            Return _ManagementPostNameValue
        End Get
        Set(ByVal Value As String)
            _ManagementPostNameValue = Value
        End Set
    End Property

    ''' <summary>配置区分コード</summary>
    Public Property DispositionPostCode() As String
        Get
            ' The property is String but the field is Integer, so reading converts the number to
            ' text; for example, -1 after Init reads back as "-1".
            Return _DispositionPostCodeValue
        End Get
        Set(ByVal Value As String)
            ' Assigning text converts it to Integer: "12" stores 12, while an empty string or
            ' non-numeric text raises an InvalidCastException and leaves the field unchanged.
            _DispositionPostCodeValue = Value
        End Set
    End Property

    ''' <summary>配置区分名</summary>
    Public Property DispositionPostName() As String
        Get
            Return _DispositionPostNameValue
        End Get
        Set(ByVal Value As String)
            _DispositionPostNameValue = Value
        End Set
    End Property

    ''' <summary>使用部署コード(配置科コード)</summary>
    Public Property DepartmentCode() As String
        Get
            ' Same String-over-Integer shape as DispositionPostCode, so the stored number is
            ' returned as text.
            Return _DepartmentCodeValue
        End Get
        Set(ByVal Value As String)
            ' Non-numeric or empty text raises an InvalidCastException during the conversion to
            ' the Integer field.
            _DepartmentCodeValue = Value
        End Set
    End Property

    ''' <summary>使用部署名(配置科名)</summary>
    Public Property DepartmentName() As String
        Get
            Return _DepartmentNameValue
        End Get
        Set(ByVal Value As String)
            _DepartmentNameValue = Value
        End Set
    End Property

    ''' <summary>現在の状況コード</summary>
    Public Property StatusCode() As Integer
        Get
            ' Any Integer is accepted; the class keeps no list of valid status codes, and
            ' StatusName is not derived from the code.
            Return _StatusCodeValue
        End Get
        Set(ByVal Value As Integer)
            _StatusCodeValue = Value
        End Set
    End Property

    ''' <summary>現在の状況名</summary>
    Public Property StatusName() As String
        Get
            Return _StatusNameValue
        End Get
        Set(ByVal Value As String)
            _StatusNameValue = Value
        End Set
    End Property

    ''' <summary>貸出日</summary>
    Public Property DateOfRent() As Date
        Get
            Return _DateOfRentValue
        End Get
        Set(ByVal Value As Date)
            ' An unset date is the default Date value, not a null reference, so callers detect
            ' "not set" by comparing with Nothing or Date.MinValue.
            _DateOfRentValue = Value
        End Set
    End Property

    ''' <summary>返却予定日</summary>
    Public Property DateOfReturnExp() As Date
        Get
            Return _DateOfReturnExpValue
        End Get
        Set(ByVal Value As Date)
            _DateOfReturnExpValue = Value
        End Set
    End Property

    ''' <summary>返却日</summary>
    Public Property DateOfReturn() As Date
        Get
            Return _DateOfReturnValue
        End Get
        Set(ByVal Value As Date)
            ' Stored separately from ReturnedFlag: setting a return date does not mark the rent as
            ' returned, and the flag does not require a date.
            _DateOfReturnValue = Value
        End Set
    End Property

    ''' <summary>貸出完了フラグ</summary>
    Public Property ReturnedFlag() As Boolean
        Get
            Return _ReturnedFlagValue
        End Get
        Set(ByVal Value As Boolean)
            _ReturnedFlagValue = Value
        End Set
    End Property

    ''' <summary>借受ユーザーコード</summary>
    Public Property UserCode() As Integer
        Get
            ' Borrower code. The returner has its own pair, UserCode_Return and UserName_Return,
            ' so one record can hold two different people.
            Return _UserCodeValue
        End Get
        Set(ByVal Value As Integer)
            _UserCodeValue = Value
        End Set
    End Property

    ''' <summary>借受ユーザー名</summary>
    Public Property UserName() As String
        Get
            Return _UserNameValue
        End Get
        Set(ByVal Value As String)
            _UserNameValue = Value
        End Set
    End Property

    ''' <summary>貸出予定予約備考</summary>
    Public Property Memo() As String
        Get
            Return _MemoValue
        End Get
        Set(ByVal Value As String)
            _MemoValue = Value
        End Set
    End Property

    ''' <summary>返却ユーザーコード</summary>
    Public Property UserCode_Return() As Integer
        Get
            Return _UserCodeValue_Return
        End Get
        Set(ByVal Value As Integer)
            _UserCodeValue_Return = Value
        End Set
    End Property

    ''' <summary>返却ユーザー名</summary>
    Public Property UserName_Return() As String
        Get
            Return _UserNameValue_Return
        End Get
        Set(ByVal Value As String)
            _UserNameValue_Return = Value
        End Set
    End Property

    ''' <summary>借受理由ID</summary>
    Public Property DiseaseCode() As Integer
        Get
            Return _DiseaseCode
        End Get
        Set(ByVal Value As Integer)
            ' Init sets -1 here like the other codes; DiseaseName is not looked up from it.
            _DiseaseCode = Value
        End Set
    End Property

    ''' <summary>借受理由名</summary>
    Public Property DiseaseName() As String
        Get
            Return _DiseaseName
        End Get
        Set(ByVal Value As String)
            _DiseaseName = Value
        End Set
    End Property

    ''' <summary>データ登録日時</summary>
    Public Property DateOfRegister() As Date
        Get
            Return _DateOfRegister
        End Get
        Set(ByVal Value As Date)
            _DateOfRegister = Value
        End Set
    End Property

    ''' <summary>データ更新日時</summary>
    Public Property DateOfUpdate() As Date
        Get
            Return _DateOfUpdate
        End Get
        Set(ByVal Value As Date)
            ' Neither the registration time nor the update time is stamped automatically; the
            ' caller sets both.
            _DateOfUpdate = Value
        End Set
    End Property


    ''' <summary>
    ''' Resets every field in one pass so that a reused instance carries nothing from the previous
    ''' record. This needs to run before the object is filled, because a plain New leaves Nothing
    ''' strings and zero codes instead of the empty strings and -1 used here.
    ''' </summary>
    Public Sub Init()

        ' The mode flags are cleared first, so a reused instance does not keep the previous
        ' record's mode.
        _IsAddNew = False
        _HistoryOnlyUpdate = False

        ' -1 marks the rent ID as unassigned; the code fields below use -1 the same way.
        _RentIDValue = -1
        _EquipCodeValue = ""
        _ParentCodeValue = ""
        _SPD_CommodityCodeValue = ""
        _BihinNoValue = ""
        _EquipNameValue = ""
        _EquipPictValue = ""
        _CategoryCodeValue = ""
        _CategoryNameValue = ""
        _CategoryCodeSub1Value = ""
        _CategoryNameSub1Value = ""
        _CategoryCodeSub2Value = ""
        _CategoryNameSub2Value = ""
        _ModelCodeValue = ""
        _ModelValue = ""
        _SeqNoValue = 0
        _LotNoValue = ""
        _SupplierCodeValue = -1
        _SupplierNameValue = ""
        _SupplierKanaValue = ""
        _MakerCodeValue = -1
        _MakerNameValue = ""
        _MakerKanaValue = ""
        _ManagementPostCodeValue = -1
        _ManagementPostNameValue = ""
        ' These two fields are Integer behind String properties, so the -1 set here reads back as
        ' the text "-1".
        _DispositionPostCodeValue = -1
        _DispositionPostNameValue = ""
        _DepartmentCodeValue = -1
        _DepartmentNameValue = ""
        _StatusCodeValue = -1
        _StatusNameValue = ""
        ' Assigning Nothing to a Date gives the default Date value, so an unset date cannot be
        ' told apart from a real date with that value.
        _DateOfRentValue = Nothing
        _DateOfReturnExpValue = Nothing
        _DateOfReturnValue = Nothing

        ' The returned flag and the returner fields are reset together with the borrower fields,
        ' so no part of a previous rent survives reuse.
        _ReturnedFlagValue = False
        _UserCodeValue = -1
        _UserNameValue = ""
        _MemoValue = ""
        _UserCodeValue_Return = -1
        _UserNameValue_Return = ""

        _DiseaseCode = -1
        _DiseaseName = ""
        _DateOfRegister = Nothing
        _DateOfUpdate = Nothing

    End Sub

End Class
