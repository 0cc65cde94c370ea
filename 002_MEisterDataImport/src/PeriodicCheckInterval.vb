''' <summary>
''' Holds one periodic-check interval entry for a piece of equipment: its management number,
''' purchase date, check category ID and name, the interval in months, and five related check dates.
''' Each Japanese-named property maps one-to-one onto an English-named private field, with no
''' conversion or validation. Init resets every field and sets the category ID to 1, while the other
''' numbers start at 0.
''' </summary>
Public Class PeriodicCheckInterval

    Private _EquipNo As String
    Private _DateOfBought As Date
    Private _MemoID As Integer
    Private _PeriodicCheckIntervalMemo As String
    Private _Interval As Integer

    Private _DateOfLastChecked As Date
    Private _DateOfScheduled As Date
    Private _DateOfNextCheck As Date
    Private _DateOfCheckStart As Date
    Private _DateOfCheckEnd As Date

    ''' <summary>
    ''' Leaves every field at its language default, so before Init the category ID is 0 and the
    ''' strings are Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>管理No</summary>
    Public Property 管理No() As String
        Get
            Return _EquipNo
        End Get
        Set(ByVal Value As String)
            _EquipNo = Value
        End Set
    End Property

    ''' <summary>購入年月日</summary>
    Public Property 購入年月日() As Date
        Get
            Return _DateOfBought
        End Get
        Set(ByVal Value As Date)
            _DateOfBought = Value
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

    ''' <summary>定期点検区分名</summary>
    Public Property 定期点検区分名() As String
        Get
            Return _PeriodicCheckIntervalMemo
        End Get
        Set(ByVal Value As String)
            _PeriodicCheckIntervalMemo = Value
        End Set
    End Property

    ''' <summary>定期点検間隔(月単位)</summary>
    Public Property 定期点検間隔() As Integer
        Get
            Return _Interval
        End Get
        Set(ByVal Value As Integer)
            _Interval = Value
        End Set
    End Property

	''' <summary>前回点検実施日</summary>
	Public Property 前回点検実施日() As Date
        Get
			Return _DateOfLastChecked
		End Get
        Set(ByVal Value As Date)
			_DateOfLastChecked = Value
		End Set
    End Property

	''' <summary>予定された点検日</summary>
	Public Property 予定された点検日() As Date
		Get
			' Kept apart from 次回点検予定日, so the class holds the planned date and the next due date
			' without deriving either one from the other.
			Return _DateOfScheduled
		End Get
        Set(ByVal Value As Date)
			_DateOfScheduled = Value
		End Set
    End Property

	''' <summary>次回点検予定日</summary>
	Public Property 次回点検予定日() As Date
		Get
			Return _DateOfNextCheck
		End Get
        Set(ByVal Value As Date)
			_DateOfNextCheck = Value
		End Set
    End Property

    ''' <summary>点検開始年月日</summary>
    Public Property 点検開始年月日() As Date
        Get
            Return _DateOfCheckStart
        End Get
        Set(ByVal Value As Date)
            _DateOfCheckStart = Value
        End Set
    End Property

    ''' <summary>点検終了年月日</summary>
    Public Property 点検終了年月日() As Date
        Get
            Return _DateOfCheckEnd
        End Get
        Set(ByVal Value As Date)
            _DateOfCheckEnd = Value
        End Set
    End Property

    Public Sub Init()

        _EquipNo = ""
        _DateOfBought = Nothing
        ' The category ID starts at 1 here, unlike the interval, which starts at 0.
        _MemoID = 1
        _PeriodicCheckIntervalMemo = ""
        _Interval = 0

        ' Assigning Nothing gives each Date the default Date value.
        _DateOfLastChecked = Nothing
		_DateOfScheduled = Nothing
        _DateOfNextCheck = Nothing
        _DateOfCheckStart = Nothing
        _DateOfCheckEnd = Nothing

	End Sub

End Class
