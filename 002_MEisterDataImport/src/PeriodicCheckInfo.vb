''' <summary>
''' Holds the periodic-check state of one piece of equipment: purchase date, the A and B check
''' intervals, operating-time readings, the last and next check dates, and an alert value.
''' PeriodicCheckBIntervals_Get combines that state with a stored-procedure query to build four
''' parallel arrays that share one index: MemoID, MemoDivision, DateOfLastCheckB and
''' DateOfNextCheckB. Index 0 describes the in-hospital check and uses DateOfLastCheck and
''' DateOfNextCheck, and each returned row adds one further index. EquipNo and those two dates must
''' therefore be set before the method runs, and Init sets the arrays back to Nothing.
''' </summary>
Public Class PeriodicCheckInfo

    Private _EquipNo As String
    Private _DateOfPurchase As Date
    Private _StillNotChecked As Boolean

    Private _Interval_PeriodicCheckA As Long
    Private _Interval_PeriodicCheckB As Integer

    Private _IsCheckA As Boolean
    Private _IsCheckB As Boolean

    Private _CurrentOperatingTime As Long
    Private _LastCheckedOperatingTime As Long
    Private _DateOfLastCheck As Date
    Private _DateOfNextCheck As Date
    Private _Alert As M_Definition.enm点検アラート

    ''' <summary>
    ''' The four arrays are parallel. PeriodicCheckBIntervals_Get resizes them together so their
    ''' lengths match, but the public setters can replace any one of them on its own.
    ''' </summary>
    Private _MemoID() As Integer
    Private _MemoDivision() As String
    Private _DateOfLastCheckB() As Date
    Private _DateOfNextCheckB() As Date

    ''' <summary>
    ''' Leaves every field at its language default (Nothing, 0, False); Init is the explicit reset.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Property EquipNo() As String
        Get
            Return _EquipNo
        End Get
        Set(ByVal Value As String)
            _EquipNo = Value
        End Set
    End Property

    ''' <summary>購入年月日</summary>
    Public Property DateOfPurchase() As Date
        Get
            Return _DateOfPurchase
        End Get
        Set(ByVal Value As Date)
            _DateOfPurchase = Value
        End Set
    End Property

    ''' <summary>購入後初めての点検を行っているか</summary>
    Public Property StillNotChecked() As Boolean
        Get
            Return _StillNotChecked
        End Get
        Set(ByVal Value As Boolean)
            _StillNotChecked = Value
        End Set
    End Property

    ''' <summary>定期点検Aの間隔</summary>
    Public Property Interval_PeriodicCheckA() As Long
        Get
            Return _Interval_PeriodicCheckA
        End Get
        Set(ByVal Value As Long)
            _Interval_PeriodicCheckA = Value
        End Set
    End Property

    ''' <summary>定期点検Bの間隔</summary>
    Public Property Interval_PeriodicCheckB() As Long
        Get
            ' The Integer field widens to Long on read, so no value is lost here.
            Return _Interval_PeriodicCheckB
        End Get
        Set(ByVal Value As Long)
            ' Narrowing into the Integer field: a value outside the Integer range raises an
            ' OverflowException.
            _Interval_PeriodicCheckB = Value
        End Set
    End Property

    ''' <summary>定期点検Aの予定があるか</summary>
    Public Property IsCheckA() As Boolean
        Get
            Return _IsCheckA
        End Get
        Set(ByVal Value As Boolean)
            _IsCheckA = Value
        End Set
    End Property

    Public Property IsCheckB() As Boolean
        Get
            Return _IsCheckB
        End Get
        Set(ByVal Value As Boolean)
            _IsCheckB = Value
        End Set
    End Property

    ''' <summary>現在の運転時間</summary>
    Public Property CurrentOperatingTime() As Long
        Get
            Return _CurrentOperatingTime
        End Get
        Set(ByVal Value As Long)
            _CurrentOperatingTime = Value
        End Set
    End Property

    ''' <summary>前回点検時の運転時間</summary>
    Public Property LastCheckedOperatingTime() As Long
        Get
            ' Only the two readings are stored; no difference against Interval_PeriodicCheckA is
            ' computed in this class.
            Return _LastCheckedOperatingTime
        End Get
        Set(ByVal Value As Long)
            _LastCheckedOperatingTime = Value
        End Set
    End Property

    ''' <summary>前回実施日</summary>
    Public Property DateOfLastCheck() As Date
        Get
            Return _DateOfLastCheck
        End Get
        Set(ByVal Value As Date)
            _DateOfLastCheck = Value
        End Set
    End Property

    ''' <summary>次回実施予定日</summary>
    Public Property DateOfNextCheck() As Date
        Get
            Return _DateOfNextCheck
        End Get
        Set(ByVal Value As Date)
            _DateOfNextCheck = Value
        End Set
    End Property

    ''' <summary>アラート情報</summary>
    Friend Property Alert() As M_Definition.enm点検アラート
        Get
            Return _Alert
        End Get
        Set(ByVal Value As M_Definition.enm点検アラート)
            _Alert = Value
        End Set
    End Property

    ''' <summary>点検区分ID</summary>
    Public Property MemoID() As Integer()
        Get
            ' Returns the array object itself, so a caller that changes an element changes this
            ' object's data.
            Return _MemoID
        End Get
        Set(ByVal Value As Integer())
            _MemoID = Value
        End Set
    End Property

    ''' <summary>点検区分(備考)</summary>
    Public Property MemoDivision() As String()
        Get
            Return _MemoDivision
        End Get
        Set(ByVal Value As String())
            _MemoDivision = Value
        End Set
    End Property

    ''' <summary>前回実施日(定期点検B)</summary>
    Public Property DateOfLastCheckB() As Date()
        Get
            Return _DateOfLastCheckB
        End Get
        Set(ByVal Value As Date())
            _DateOfLastCheckB = Value
        End Set
    End Property

    ''' <summary>次回予定日(定期点検B)</summary>
    Public Property DateOfNextCheckB() As Date()
        Get
            Return _DateOfNextCheckB
        End Get
        Set(ByVal Value As Date())
            _DateOfNextCheckB = Value
        End Set
    End Property

    ''' <summary>
    ''' After this the arrays are Nothing, not empty, so reading their Length before
    ''' PeriodicCheckBIntervals_Get runs throws.
    ''' </summary>
    Public Sub Init()

        _EquipNo = ""
        _DateOfPurchase = Nothing
        _StillNotChecked = False

        _Interval_PeriodicCheckA = 0
        _Interval_PeriodicCheckB = 0

        _IsCheckA = False
        _IsCheckB = False

        _CurrentOperatingTime = 0
        _LastCheckedOperatingTime = 0

        _DateOfLastCheck = Nothing
        _DateOfNextCheck = Nothing
        _Alert = M_Definition.enm点検アラート.アラートなし

        _MemoID = Nothing
        _MemoDivision = Nothing
        _DateOfLastCheckB = Nothing
        _DateOfNextCheckB = Nothing

    End Sub

    ''' <summary>
    ''' Rebuilds the four parallel arrays on every call. For example, if the query returns two rows,
    ''' each array ends with length 3: index 0 is the in-hospital entry, and indexes 1 and 2 hold
    ''' rows 0 and 1.
    ''' </summary>
    Public Sub PeriodicCheckBIntervals_Get()

        Dim objPeriodicCheckIntervalMasterInfo As M_Definition.PeriodicCheckIntervalMasterInfo

        ' ReDim without Preserve discards the arrays from any earlier call, so repeated calls do
        ' not pile up entries.
        ReDim _MemoID(0)
        ReDim _MemoDivision(0)
        ReDim _DateOfLastCheckB(0)
        ReDim _DateOfNextCheckB(0)

        _MemoID(0) = 0
        _MemoDivision(0) = "院内での定期点検"
        ' Entry 0 copies the two dates as they are at call time; changing DateOfLastCheck or
        ' DateOfNextCheck later does not update it.
        _DateOfLastCheckB(0) = _DateOfLastCheck
        _DateOfNextCheckB(0) = _DateOfNextCheck

        Dim resultDataSet As DataSet = New DataSet

        objPeriodicCheckIntervalMasterInfo.Mode = M_Definition.enmPeriodicCheckIntervalMaster.M_Equipment
        ' The query is keyed by EquipNo as it stands when the method is called.
        objPeriodicCheckIntervalMasterInfo.Code = _EquipNo
        ' Only Tables(0) is read below, so the procedure has to return at least one table.
        M_ADO.ADO_GetDatasetFromSPWithParams(resultDataSet, M_Definition.enmStoredProcWithParams.定期点検間隔, objPeriodicCheckIntervalMasterInfo)

        ' Rows are appended when the query returns one or more. With zero rows, the arrays keep
        ' just entry 0.
        If resultDataSet.Tables(0).Rows.Count > 0 Then

            For i As Integer = 0 To resultDataSet.Tables(0).Rows.Count - 1

                ' Each row grows every array by one and keeps the offset of one for the fixed
                ' entry 0; ReDim Preserve copies each array on every row.
                ReDim Preserve _MemoID(i + 1)
                ReDim Preserve _MemoDivision(i + 1)
                ReDim Preserve _DateOfLastCheckB(i + 1)
                ReDim Preserve _DateOfNextCheckB(i + 1)

                _MemoID(i + 1) = resultDataSet.Tables(0).Rows(i).Item("MemoID")
                ' The division text is not read from the row. It is looked up by MemoID, cast to
                ' enmMasterName, in the periodic-check category master.
                _MemoDivision(i + 1) = M_ADO.ADO_GetNameByKey(CType(resultDataSet.Tables(0).Rows(i).Item("MemoID"), M_Definition.enmMasterName), M_Definition.enmマスタ.定期点検区分マスタ)

                If Not IsDBNull(resultDataSet.Tables(0).Rows(i).Item("DateOfLastChecked")) Then
                    _DateOfLastCheckB(i + 1) = resultDataSet.Tables(0).Rows(i).Item("DateOfLastChecked")
                Else
                    ' A DBNull date becomes the default Date value, so a missing date and that
                    ' value look the same to readers of the array.
                    _DateOfLastCheckB(i + 1) = Nothing
                End If

                If Not IsDBNull(resultDataSet.Tables(0).Rows(i).Item("DateOfNextCheck")) Then
                    _DateOfNextCheckB(i + 1) = resultDataSet.Tables(0).Rows(i).Item("DateOfNextCheck")
                Else
                    _DateOfNextCheckB(i + 1) = Nothing
                End If

            Next

        End If

        If Not IsNothing(resultDataSet) Then
            ' Releases the DataSet once its rows have been copied into the arrays.
            resultDataSet.Dispose()
            resultDataSet = Nothing
        End If

    End Sub

End Class
