''' <summary>
''' Holds one periodic-check history record. It covers the record ID, the equipment's management
''' number, check start and end dates, the completion flag, check code and name, scheduled and next
''' dates, operating time, the registering user, a memo, the category ID, cost and an evaluation.
''' Setting 管理No also loads the matching equipment into a MEMachine through M_ADO.ADO_GetData2Class
''' and keeps the returned status in intRet. 機器情報 exposes the loaded object read-only. The other
''' properties are plain stores, and Init returns every field to its empty value without touching
''' the database.
''' </summary>
Public Class PeriodicHistory

    ''' <summary>
    ''' 【0:TRUE】→正常読込 
    ''' 【1:FALSE】→異常読込(レコードが存在しない)
    ''' </summary>
    Private intRet As Integer

    Private _AddNew As Boolean

    Private _PeriodicHistoryID As Long

    ''' <summary>管理No</summary>
    Private _EquipNo As String
    ''' <summary>
    ''' Filled only as a side effect of the 管理No setter and cleared by Init; it has no direct
    ''' setter.
    ''' </summary>
    Private _cMEM As MEMachine

    ''' <summary>点検開始年月日</summary>
    Private _DateOfCheckStart As Date

    ''' <summary>点検終了年月日</summary>
    Private _DateOfCheckEnd As Date

    ''' <summary>点検完了フラグ</summary>
    Private _Finished As Boolean

    ''' <summary>定期点検コード</summary>
    Private _PeriodicCheckCode As Integer

    ''' <summary>定期点検名</summary>
    Private _PeriodicCheckName As String

    ''' <summary>予定されていた点検年月日</summary>
    Private _DateOfScheduled As Date

    ''' <summary>次回点検年月日</summary>
    Private _DateOfNextCheck As Date

    ''' <summary>点検時運転時間</summary>
    Private _OperationTime As Long

    ''' <summary>購入後点検未実施フラグ</summary>
    Private _NotCheckedF As Boolean

    ''' <summary>登録者ユーザコード</summary>
    Private _UserCode As Integer

    ''' <summary>登録者ユーザ名</summary>
    Private _UserName As String

    ''' <summary>登録者ログイン名</summary>
    Private _LoginName As String

    ''' <summary>定期点検履歴備考</summary>
    Private _Memo As String

    ''' <summary>定期点検区分ID</summary>
    Private _MemoID As Integer

    ''' <summary>保守費用</summary>
    Private _Cost As Double

    Private _Evaluation As M_Definition.enmEvaluation

    ''' <summary>データ登録日時</summary>
    Private _DateOfRegister As Date

    ''' <summary>データ更新日時</summary>
    Private _DateOfUpdate As Date

    Public Property AddNew() As Boolean
        Get
            Return _AddNew
        End Get
        Set(ByVal Value As Boolean)
            _AddNew = Value
        End Set
    End Property

    ''' <summary>定期点検履歴ID</summary>
    Public Property 定期点検履歴ID() As Long
        Get
            Return _PeriodicHistoryID
        End Get
        Set(ByVal Value As Long)
            _PeriodicHistoryID = Value
        End Set
    End Property

    ''' <summary>管理No</summary>
    Public Property 管理No() As String
        Get
            Return _EquipNo
        End Get
        Set(ByVal Value As String)
            ' The number is stored before the lookup, so it is kept even if the lookup finds no
            ' record.
            _EquipNo = Value
            ' Value must not be Nothing: calling Length on a null string throws a
            ' NullReferenceException before any lookup.
            If Value.Length > 0 Then
                ' A new MEMachine is created on every non-empty assignment, so the object from an
                ' earlier lookup is replaced, not reused.
                _cMEM = New MEMachine
                ' The return code goes into intRet, which its summary gives as 0 for a normal read
                ' and 1 when no record exists; _cMEM stays assigned in both cases.
                intRet = M_ADO.ADO_GetData2Class(Value, _cMEM, M_Definition.クラス名.機器情報クラス, Nothing)
            Else
                ' An empty number drops the loaded equipment, so 機器情報 then returns Nothing.
                _cMEM = Nothing
            End If
        End Set
    End Property

    ReadOnly Property 機器情報() As MEMachine
        Get
            ' Returns the held object itself, so changes made through it change the object this
            ' record holds.
            Return _cMEM
        End Get
    End Property

    ''' <summary>点検開始日</summary>
    Public Property 点検開始日() As Date
        Get
            Return _DateOfCheckStart
        End Get
        Set(ByVal Value As Date)
            _DateOfCheckStart = Value
        End Set
    End Property

    ''' <summary>点検終了日</summary>
    Public Property 点検終了日() As Date
        Get
            Return _DateOfCheckEnd
        End Get
        Set(ByVal Value As Date)
            _DateOfCheckEnd = Value
        End Set
    End Property

    ''' <summary>点検完了フラグ</summary>
    Public Property 点検完了フラグ() As Boolean
        Get
            Return _Finished
        End Get
        Set(ByVal Value As Boolean)
            _Finished = Value
        End Set
    End Property

    ''' <summary>定期点検コード</summary>
    Public Property 定期点検コード() As Integer
        Get
            Return _PeriodicCheckCode
        End Get
        Set(ByVal Value As Integer)
            _PeriodicCheckCode = Value
        End Set
    End Property

    ''' <summary>定期点検名</summary>
    Public Property 定期点検名() As String
        Get
            Return _PeriodicCheckName
        End Get
        Set(ByVal Value As String)
            _PeriodicCheckName = Value
        End Set
    End Property

    ''' <summary>予定されていた点検年月日</summary>
    Public Property 予定されていた点検年月日() As Date
        Get
            Return _DateOfScheduled
        End Get
        Set(ByVal Value As Date)
            _DateOfScheduled = Value
        End Set
    End Property

    ''' <summary>次回点検年月日</summary>
    Public Property 次回点検年月日() As Date
        Get
            Return _DateOfNextCheck
        End Get
        Set(ByVal Value As Date)
            _DateOfNextCheck = Value
        End Set
    End Property

    ''' <summary>点検時運転時間</summary>
    Public Property 点検時運転時間() As Long
        Get
            Return _OperationTime
        End Get
        Set(ByVal Value As Long)
            _OperationTime = Value
        End Set
    End Property

    ''' <summary>購入後点検未実施フラグ</summary>
    Public Property 購入後点検未実施フラグ() As Boolean
        Get
            Return _NotCheckedF
        End Get
        Set(ByVal Value As Boolean)
            _NotCheckedF = Value
        End Set
    End Property

    ''' <summary>登録者ユーザコード</summary>
    Public Property 登録者ユーザコード() As Integer
        Get
            Return _UserCode
        End Get
        Set(ByVal Value As Integer)
            _UserCode = Value
        End Set
    End Property

    ''' <summary>登録者ユーザ名</summary>
    Public Property 登録者ユーザ名() As String
        Get
            Return _UserName
        End Get
        Set(ByVal Value As String)
            _UserName = Value
        End Set
    End Property

    ''' <summary>登録者ログイン名</summary>
    Public Property 登録者ログイン名() As String
        Get
            Return _LoginName
        End Get
        Set(ByVal Value As String)
            _LoginName = Value
        End Set
    End Property

    ''' <summary>定期点検履歴備考</summary>
    Public Property 定期点検履歴備考() As String
        Get
            Return _Memo
        End Get
        Set(ByVal Value As String)
            _Memo = Value
        End Set
    End Property

    ''' <summary>定期点検区分ID</summary>
    Public Property 定期点検区分ID() As Integer
        Get
            Return _MemoID
        End Get
        Set(ByVal Value As Integer)
            _MemoID = Value
        End Set
    End Property

    ''' <summary>保守費用</summary>
    Public Property 保守費用() As Double
        Get
            Return _Cost
        End Get
        Set(ByVal Value As Double)
            _Cost = Value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so unlike the other properties it is visible only inside this assembly.
    ''' </summary>
    Friend Property 評価() As M_Definition.enmEvaluation
        Get
            Return _Evaluation
        End Get
        Set(ByVal Value As M_Definition.enmEvaluation)
            _Evaluation = Value
        End Set
    End Property

    ''' <summary>データ登録日</summary>
    Public Property データ登録日() As Date
        Get
            Return _DateOfRegister
        End Get
        Set(ByVal Value As Date)
            _DateOfRegister = Value
        End Set
    End Property

    ''' <summary>データ更新日</summary>
    Public Property データ更新日() As Date
        Get
            Return _DateOfUpdate
        End Get
        Set(ByVal Value As Date)
            _DateOfUpdate = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigns the fields directly instead of going through the 管理No setter, so a reset never
    ''' starts a database lookup.
    ''' </summary>
    Public Sub Init()
        _AddNew = False

        _PeriodicHistoryID = -1
        _EquipNo = ""
        _cMEM = Nothing

        _DateOfCheckStart = Nothing

        _DateOfCheckEnd = Nothing

        _PeriodicCheckCode = -1
        _PeriodicCheckName = ""

        _DateOfScheduled = Nothing
        _DateOfNextCheck = Nothing
        _OperationTime = 0
        ' Assigning Nothing to a Boolean gives False.
        _NotCheckedF = Nothing
        _UserCode = -1
        _UserName = ""
        _LoginName = ""
        _Memo = ""
        ' The category ID resets to SELECTVAL_CONFIRM, not to the -1 or 0 used for the other
        ' numeric fields.
        _MemoID = SELECTVAL_CONFIRM

        _Cost = 0

        _Evaluation = M_Definition.enmEvaluation.None

        _DateOfRegister = Nothing
        _DateOfUpdate = Nothing
    End Sub

End Class
