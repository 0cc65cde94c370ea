' Holds one catalog entry's attributes as a mutable record whose fields are mostly plain get/set
' properties. Init puts every editable field back to its starting value and sets AddNew to True.
' The public AddNew flag decides what the CatalogNo setter does. When AddNew is False, setting
' CatalogNo asks M_ADO how many equipment records use that catalog number, and EquipsCount and
' Purchased are derived from that answer. To load an existing entry, call Init, set AddNew to
' False, and only then assign CatalogNo.
Imports MedicalSupport.Common.Base

Public Class MECatalog
    ''' <summary>
    ''' Read by the CatalogNo setter at the moment of assignment, so changing it afterwards does not
    ''' recompute EquipsCount or Purchased until CatalogNo is set again.
    ''' </summary>
    Public AddNew As Boolean
    ''' <summary>
    ''' Resets the editable fields and switches the record into new-entry mode. It does not touch
    ''' _PurchasedValue or _EquipsCount, so those keep whatever the last CatalogNo assignment
    ''' produced.
    ''' </summary>
    Public Sub Init()
        AddNew = True
        _MainteContractValue = False
        _ContractIntervalValue = 0
        ' Integer codes here start at -1 while their paired names start empty, so a freshly reset
        ' record has every code/name pair at these starting values together.
        _ContractUnitCodeValue = -1
        _ContractCostValue = 0.0
        _CatalogNoValue = -1
        _CatalogNameValue = ""
        _MakerCodeValue = -1
        _MakerNameValue = ""
        _PurchaceCodeValue = -1
        _PurchaceNameValue = ""
        ' The three category code fields are strings, so the SELECTVAL_CONFIRM starting value is
        ' stored as its text form and must be compared as text.
        _CategoryCodeValue = SELECTVAL_CONFIRM.ToString
        _CategoryNameValue = ""
        _CategoryCodeSub1Value = SELECTVAL_CONFIRM.ToString
        _CategoryNameSub1Value = ""
        _CategoryCodeSub2Value = SELECTVAL_CONFIRM.ToString
        _CategoryNameSub2Value = ""
        _PictPathValue = ""
        ' ModelCode is a String, so the starting value is the two-character text "-1" rather than
        ' a number.
        _ModelCodeValue = (-1).ToString
        _ModelNameValue = ""
        _ApprovalNoValue = ""
        _FixedPriceValue = 0.0
        _LifeValue = 0
        ' Today carries no time part, and it is captured when Init runs, so two resets on
        ' different days give different starting dates.
        _DateOfSalesBeginningValue = Today
        _EndOfSalesValue = False
        _EndOfSupportValue = False
        _DateOfSalesEndValue = Today
        _DateOfSupportEndValue = Today
        _PeriodicCheckAValue = 0
        _PeriodicCheckBValue = 0
        ' The periodic-check unit code starts at 0, unlike ContractUnitCode which starts at -1.
        _PeriodicCheckUnitCodeValue = 0
        _MemoValue = ""
        ' Registration and update dates start at DateTime.MinValue rather than today's date,
        ' unlike the sales and support dates above.
        _DateOfRegistrationValue = DateTime.MinValue
        _DateOfUpdateValue = DateTime.MinValue
        _ClassDivCodeValue = -1
        _ClassDivNameValue = ""
        _ExMaintenanceDivCodeValue = -1
        _ExMaintenanceDivNameValue = ""
        _CapacitanceValue = ""
    End Sub

    ''' <summary>
    ''' Changed only inside the CatalogNo setter; the property exposes no setter, and Init never
    ''' resets it.
    ''' </summary>
    Private _PurchasedValue As Boolean
    Public ReadOnly Property Purchased() As Boolean
        Get
            Return _PurchasedValue
        End Get
    End Property

    Private _MainteContractValue As Boolean
    Public Property MainteContract() As Boolean
        Get
            Return _MainteContractValue
        End Get
        Set(ByVal value As Boolean)
            _MainteContractValue = value
        End Set
    End Property

    Private _ContractIntervalValue As Long
    ''' <summary>
    ''' Kept beside ContractUnitCode and ContractCost; this class does not check the three against
    ''' each other or against MainteContract.
    ''' </summary>
    Public Property ContractInterval() As Long
        Get
            Return _ContractIntervalValue
        End Get
        Set(ByVal value As Long)
            _ContractIntervalValue = value
        End Set
    End Property

    Private _ContractUnitCodeValue As Integer
    Public Property ContractUnitCode() As Integer
        Get
            Return _ContractUnitCodeValue
        End Get
        Set(ByVal value As Integer)
            _ContractUnitCodeValue = value
        End Set
    End Property

    Private _ContractCostValue As Double
    Public Property ContractCost() As Double
        Get
            Return _ContractCostValue
        End Get
        Set(ByVal value As Double)
            _ContractCostValue = value
        End Set
    End Property

    Private _CatalogNoValue As Integer
    ''' <summary>
    ''' Setting this property can hit the database as a side effect.
    ''' </summary>
    Public Property CatalogNo() As Integer
        Get
            Return _CatalogNoValue
        End Get
        Set(ByVal value As Integer)
            _CatalogNoValue = value
            ' In new-entry mode no lookup is made, because an entry being added cannot yet have
            ' equipment records tied to it.
            If AddNew = True Then
                _EquipsCount = 0
                _PurchasedValue = False
            Else
                ' Runs on every assignment while AddNew is False, even when the same number is
                ' assigned again, so each set costs one database call.
                Dim ec As Long = M_ADO.ADO_GetEquipsCountFromCatalogNo(_CatalogNoValue)
                _EquipsCount = ec
                ' Example: a lookup result of 3 stores EquipsCount 3 and Purchased True. A result
                ' of 0 stores EquipsCount 0 and Purchased False. Any non-positive result also
                ' leaves Purchased False.
                If ec > 0 Then
                    _PurchasedValue = True
                Else
                    _PurchasedValue = False
                End If
            End If
        End Set
    End Property

    Private _CatalogNameValue As String
    Public Property CatalogName() As String
        Get
            Return _CatalogNameValue
        End Get
        Set(ByVal value As String)
            _CatalogNameValue = value
        End Set
    End Property

    Private _MakerCodeValue As Integer
    Public Property MakerCode() As Integer
        Get
            Return _MakerCodeValue
        End Get
        Set(ByVal value As Integer)
            _MakerCodeValue = value
        End Set
    End Property

    Private _MakerNameValue As String
    Public Property MakerName() As String
        Get
            Return _MakerNameValue
        End Get
        Set(ByVal value As String)
            _MakerNameValue = value
        End Set
    End Property

    Private _PurchaceCodeValue As Integer
    Public Property PurchaceCode() As Integer
        Get
            Return _PurchaceCodeValue
        End Get
        Set(ByVal value As Integer)
            _PurchaceCodeValue = value
        End Set
    End Property

    Private _PurchaceNameValue As String
    Public Property PurchaceName() As String
        Get
            Return _PurchaceNameValue
        End Get
        Set(ByVal value As String)
            _PurchaceNameValue = value
        End Set
    End Property

    Private _CategoryCodeValue As String
    ''' <summary>
    ''' Category codes are strings, unlike the Integer maker, purchase, class and maintenance codes.
    ''' </summary>
    Public Property CategoryCode() As String
        Get
            Return _CategoryCodeValue
        End Get
        Set(ByVal value As String)
            _CategoryCodeValue = value
        End Set
    End Property

    Private _CategoryNameValue As String
    Public Property CategoryName() As String
        Get
            Return _CategoryNameValue
        End Get
        Set(ByVal value As String)
            _CategoryNameValue = value
        End Set
    End Property


    Private _CategoryCodeSub1Value As String
    ''' <summary>
    ''' No check ties this sub-level code to CategoryCode; callers must keep the levels consistent
    ''' themselves.
    ''' </summary>
    Public Property CategoryCodeSub1() As String
        Get
            Return _CategoryCodeSub1Value
        End Get
        Set(ByVal value As String)
            _CategoryCodeSub1Value = value
        End Set
    End Property

    Private _CategoryNameSub1Value As String
    Public Property CategoryNameSub1() As String
        Get
            Return _CategoryNameSub1Value
        End Get
        Set(ByVal value As String)
            _CategoryNameSub1Value = value
        End Set
    End Property

    Private _CategoryCodeSub2Value As String
    Public Property CategoryCodeSub2() As String
        Get
            Return _CategoryCodeSub2Value
        End Get
        Set(ByVal value As String)
            _CategoryCodeSub2Value = value
        End Set
    End Property

    Private _CategoryNameSub2Value As String
    Public Property CategoryNameSub2() As String
        Get
            Return _CategoryNameSub2Value
        End Get
        Set(ByVal value As String)
            _CategoryNameSub2Value = value
        End Set
    End Property


    Private _PictPathValue As String
    ''' <summary>
    ''' Stored as given; the class neither checks that the path exists nor loads anything from it.
    ''' </summary>
    Public Property PictPath() As String
        Get
            Return _PictPathValue
        End Get
        Set(ByVal value As String)
            _PictPathValue = value
        End Set
    End Property

    Private _ModelCodeValue As String
    Public Property ModelCode() As String
        Get
            Return _ModelCodeValue
        End Get
        Set(ByVal value As String)
            _ModelCodeValue = value
        End Set
    End Property

    Private _ModelNameValue As String
    Public Property ModelName() As String
        Get
            Return _ModelNameValue
        End Get
        Set(ByVal value As String)
            _ModelNameValue = value
        End Set
    End Property

    Private _ApprovalNoValue As String
    Public Property ApprovalNo() As String
        Get
            Return _ApprovalNoValue
        End Get
        Set(ByVal value As String)
            _ApprovalNoValue = value
        End Set
    End Property

    Private _FixedPriceValue As Double
    ''' <summary>
    ''' Double, so price arithmetic on this value is subject to binary floating-point rounding.
    ''' </summary>
    Public Property FixedPrice() As Double
        Get
            Return _FixedPriceValue
        End Get
        Set(ByVal value As Double)
            _FixedPriceValue = value
        End Set
    End Property

    Private _LifeValue As Long
    ''' <summary>
    ''' A Long with no unit attached in this class; it starts at 0 after Init.
    ''' </summary>
    Public Property Life() As Long
        Get
            Return _LifeValue
        End Get
        Set(ByVal value As Long)
            _LifeValue = value
        End Set
    End Property

    Private _DateOfSalesBeginningValue As Date
    Public Property DateOfSalesBeginning() As Date
        Get
            Return _DateOfSalesBeginningValue
        End Get
        Set(ByVal value As Date)
            _DateOfSalesBeginningValue = value
        End Set
    End Property

    Private _EndOfSalesValue As Boolean
    ''' <summary>
    ''' Stored independently of DateOfSalesEnd; setting this flag does not change that date, and the
    ''' reverse holds too.
    ''' </summary>
    Public Property EndOfSales() As Boolean
        Get
            Return _EndOfSalesValue
        End Get
        Set(ByVal value As Boolean)
            _EndOfSalesValue = value
        End Set
    End Property

    Private _EndOfSupportValue As Boolean
    Public Property EndOfSupport() As Boolean
        Get
            Return _EndOfSupportValue
        End Get
        Set(ByVal value As Boolean)
            _EndOfSupportValue = value
        End Set
    End Property

    Private _DateOfSalesEndValue As Date
    Public Property DateOfSalesEnd() As Date
        Get
            Return _DateOfSalesEndValue
        End Get
        Set(ByVal value As Date)
            _DateOfSalesEndValue = value
        End Set
    End Property

    Private _DateOfSupportEndValue As Date
    Public Property DateOfSupportEnd() As Date
        Get
            Return _DateOfSupportEndValue
        End Get
        Set(ByVal value As Date)
            _DateOfSupportEndValue = value
        End Set
    End Property

    Private _PeriodicCheckAValue As Long
    ''' <summary>
    ''' The A and B check values start at 0 and share PeriodicCheckUnitCode as their single unit
    ''' code.
    ''' </summary>
    Public Property PeriodicCheckA() As Long
        Get
            Return _PeriodicCheckAValue
        End Get
        Set(ByVal value As Long)
            _PeriodicCheckAValue = value
        End Set
    End Property

    Private _PeriodicCheckBValue As Long
    Public Property PeriodicCheckB() As Long
        Get
            Return _PeriodicCheckBValue
        End Get
        Set(ByVal value As Long)
            _PeriodicCheckBValue = value
        End Set
    End Property

    Private _PeriodicCheckUnitCodeValue As Integer
    Public Property PeriodicCheckUnitCode() As Integer
        Get
            Return _PeriodicCheckUnitCodeValue
        End Get
        Set(ByVal value As Integer)
            _PeriodicCheckUnitCodeValue = value
        End Set
    End Property

    Private _MemoValue As String
    Public Property Memo() As String
        Get
            Return _MemoValue
        End Get
        Set(ByVal value As String)
            _MemoValue = value
        End Set
    End Property

    Private _DateOfRegistrationValue As Date
    ''' <summary>
    ''' Only Init writes a starting value; nothing in this class fills this date automatically when
    ''' a record is saved.
    ''' </summary>
    Public Property DateOfRegistration() As Date
        Get
            Return _DateOfRegistrationValue
        End Get
        Set(ByVal value As Date)
            _DateOfRegistrationValue = value
        End Set
    End Property

    Private _DateOfUpdateValue As Date
    Public Property DateOfUpdate() As Date
        Get
            Return _DateOfUpdateValue
        End Get
        Set(ByVal value As Date)
            _DateOfUpdateValue = value
        End Set
    End Property

    Private _ClassDivCodeValue As Integer
    Public Property ClassDivCode() As Integer
        Get
            Return _ClassDivCodeValue
        End Get
        Set(ByVal value As Integer)
            _ClassDivCodeValue = value
        End Set
    End Property

    Private _ClassDivNameValue As String
    Public Property ClassDivName() As String
        Get
            Return _ClassDivNameValue
        End Get
        Set(ByVal value As String)
            _ClassDivNameValue = value
        End Set
    End Property

    Private _ExMaintenanceDivCodeValue As Integer
    ''' <summary>
    ''' The public name is shortened to ExMainte while the backing field uses ExMaintenance; both
    ''' refer to the same value.
    ''' </summary>
    Public Property ExMainteDivCode() As Integer
        Get
            Return _ExMaintenanceDivCodeValue
        End Get
        Set(ByVal value As Integer)
            _ExMaintenanceDivCodeValue = value
        End Set
    End Property

    Private _ExMaintenanceDivNameValue As String
    Public Property ExMainteDivName() As String
        Get
            Return _ExMaintenanceDivNameValue
        End Get
        Set(ByVal value As String)
            _ExMaintenanceDivNameValue = value
        End Set
    End Property

    Private _CapacitanceValue As String
    ''' <summary>
    ''' A String rather than a number, so any numeric handling of it is left to callers.
    ''' </summary>
    Public Property Capacitance() As String
        Get
            Return _CapacitanceValue
        End Get
        Set(ByVal value As String)
            _CapacitanceValue = value
        End Set
    End Property

    Private _EquipsCount As Long
    ''' <summary>
    ''' Reflects the last lookup done by the CatalogNo setter, or 0 if that setter ran in new-entry
    ''' mode. It is not refreshed when equipment records change later.
    ''' </summary>
    Public ReadOnly Property EquipsCount() As Long
        Get
            Return _EquipsCount
        End Get
    End Property

End Class
