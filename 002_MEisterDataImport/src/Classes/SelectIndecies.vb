' Keeps a set of integer selection indexes for one spreadsheet and stores them as XML in a
' per-user settings file named after that spreadsheet. The parameterless constructor resets every
' index to -1, meaning nothing is selected. The other two constructors chain to it first: one
' overwrites every value from its arguments, and the other sets the spreadsheet name and then
' calls Load. Save and Load both resolve their path through FileName, which is built from
' ExcelFileName. ExcelFileName must therefore be set before either is called, or the path falls
' back to a bare ".cfg".
Imports System.IO
Imports System.Xml.Serialization
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports AldaDex.Common
Imports AldaDex.Common.Base
Imports System.IO.Directory

Namespace Classes

    ''' <summary>
    ''' Load creates a blank instance with New and has XmlUtil fill it, so this class needs a public
    ''' parameterless constructor and public read/write properties for every value that is stored.
    ''' </summary>
    Public Class SelectIndecies
        ''' <summary>
        ''' This is the source of the settings-file name used by Save and Load. A successful Load
        ''' replaces it with the path stored in the file.
        ''' </summary>
        Public Property ExcelFileName As String
        ''' <summary>
        ''' Each index below is -1 after InitializeProperties, which means no selection. A value
        ''' other than -1 comes only from the full constructor, a successful Load, or direct
        ''' assignment.
        ''' </summary>
        Public Property cboEquipNo_Excel_SelectedIndex As Integer
        Public Property cboEquipName_Excel_SelectedIndex As Integer
        Public Property cboMakerName_Excel_SelectedIndex As Integer
        Public Property cboModelName_Excel_SelectedIndex As Integer
        Public Property cboLotNo_Excel_SelectedIndex As Integer
        Public Property cboSupplierName_Excel_SelectedIndex As Integer
        Public Property cboMangPostName_Excel_SelectedIndex As Integer
        Public Property cboCategoryName_Excel_SelectedIndex As Integer
        Public Property cboSubCategoryName1_Excel_SelectedIndex As Integer
        Public Property cboSubCategoryName2_Excel_SelectedIndex As Integer
        Public Property cboBihinNo_Excel_SelectedIndex As Integer
        Public Property cboJanCode_Excel_SelectedIndex As Integer
        Public Property cboApprovalNo_Excel_SelectedIndex As Integer
        Public Property cboCapacitance_Excel_SelectedIndex As Integer
        Public Property cboDateOfPurchase_Excel_SelectedIndex As Integer
        Public Property cboPurchasePrice_Excel_SelectedIndex As Integer
        Public Property cboFixedPrice_Excel_SelectedIndex As Integer
        Public Property cboLife_Excel_SelectedIndex As Integer
        Public Property cboMemo_Excel_SelectedIndex As Integer
        ''' <summary>
        ''' There are ten numbered additional-info slots, 1 to 10. Each one is saved, loaded and
        ''' reset like the named fields.
        ''' </summary>
        Public Property cboAdditionalInfo_Excel1_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel2_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel3_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel4_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel5_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel6_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel7_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel8_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel9_SelectedIndex As Integer
        Public Property cboAdditionalInfo_Excel10_SelectedIndex As Integer


        ''' <summary>
        ''' The settings file is keyed on the spreadsheet's file name only, so "C:\a\Equip.xlsx" and
        ''' "D:\b\Equip.xlsx" share "%AppData%\AldaDex\MEister\DataImport\Equip.xlsx.cfg". If
        ''' ExcelFileName is Nothing, the name becomes just ".cfg".
        ''' </summary>
        Public ReadOnly Property FileName As String
            Get
                ' The folder is created on every read of FileName, so Save never writes into a
                ' missing directory. Reading this property therefore has a disk side effect even
                ' when nothing is saved.
                Dim Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AldaDex", "MEister", "DataImport")
                If Not Exists(Folder) Then
                    CreateDirectory(Folder)
                End If
                ' GetFileName drops the directory and keeps the extension. For example,
                ' "C:\data\Equip.xlsx" gives "Equip.xlsx.cfg", so the spreadsheet's own extension
                ' stays in the settings name.
                Dim CfgName As String = System.IO.Path.GetFileName(_ExcelFileName) & ".cfg"
                Return System.IO.Path.Combine(Folder, CfgName)
            End Get
        End Property

        ''' <summary>
        ''' Load's scratch instance is built through this constructor, so it starts with every index
        ''' at -1 before XmlUtil fills it. ExcelFileName stays Nothing here.
        ''' </summary>
        Public Sub New()
            InitializeProperties()
        End Sub

        ''' <summary>
        ''' FileName here is the spreadsheet path, not the .cfg path. This constructor reads nothing
        ''' from disk. Call Save afterwards to store these values.
        ''' </summary>
        Public Sub New(FileName As String,
                       EquipNo_Excel_SelectedIndex As Integer,
                       EquipName_Excel_SelectedIndex As Integer,
                       MakerName_Excel_SelectedIndex As Integer,
                       ModelName_Excel_SelectedIndex As Integer,
                       LotNo_Excel_SelectedIndex As Integer,
                       SupplierName_Excel_SelectedIndex As Integer,
                       MangPostName_Excel_SelectedIndex As Integer,
                       CategoryName_Excel_SelectedIndex As Integer,
                       SubCategoryName1_Excel_SelectedIndex As Integer,
                       SubCategoryName2_Excel_SelectedIndex As Integer,
                       BihinNo_Excel_SelectedIndex As Integer,
                       JanCode_Excel_SelectedIndex As Integer,
                       ApprovalNo_Excel_SelectedIndex As Integer,
                       Capacitance_Excel_SelectedIndex As Integer,
                       DateOfPurchase_Excel_SelectedIndex As Integer,
                       PurchasePrice_Excel_SelectedIndex As Integer,
                       FixedPrice_Excel_SelectedIndex As Integer,
                       Life_Excel_SelectedIndex As Integer,
                       Memo_Excel_SelectedIndex As Integer,
                       AdditionalInfo_Excel1_SelectedIndex As Integer,
                       AdditionalInfo_Excel2_SelectedIndex As Integer,
                       AdditionalInfo_Excel3_SelectedIndex As Integer,
                       AdditionalInfo_Excel4_SelectedIndex As Integer,
                       AdditionalInfo_Excel5_SelectedIndex As Integer,
                       AdditionalInfo_Excel6_SelectedIndex As Integer,
                       AdditionalInfo_Excel7_SelectedIndex As Integer,
                       AdditionalInfo_Excel8_SelectedIndex As Integer,
                       AdditionalInfo_Excel9_SelectedIndex As Integer,
                       AdditionalInfo_Excel10_SelectedIndex As Integer
        )
            ' The chained constructor sets every index to -1, and every one is then overwritten
            ' below. The call adds nothing to the result, but it keeps the constructors on one
            ' initialisation path.
            Me.New
            _ExcelFileName = FileName
            _cboEquipNo_Excel_SelectedIndex = EquipNo_Excel_SelectedIndex
            _cboEquipName_Excel_SelectedIndex = EquipName_Excel_SelectedIndex
            _cboMakerName_Excel_SelectedIndex = MakerName_Excel_SelectedIndex
            _cboModelName_Excel_SelectedIndex = ModelName_Excel_SelectedIndex
            _cboLotNo_Excel_SelectedIndex = LotNo_Excel_SelectedIndex
            _cboSupplierName_Excel_SelectedIndex = SupplierName_Excel_SelectedIndex
            _cboMangPostName_Excel_SelectedIndex = MangPostName_Excel_SelectedIndex
            _cboCategoryName_Excel_SelectedIndex = CategoryName_Excel_SelectedIndex
            _cboSubCategoryName1_Excel_SelectedIndex = SubCategoryName1_Excel_SelectedIndex
            _cboSubCategoryName2_Excel_SelectedIndex = SubCategoryName2_Excel_SelectedIndex
            _cboBihinNo_Excel_SelectedIndex = BihinNo_Excel_SelectedIndex
            _cboJanCode_Excel_SelectedIndex = JanCode_Excel_SelectedIndex
            _cboApprovalNo_Excel_SelectedIndex = ApprovalNo_Excel_SelectedIndex
            _cboCapacitance_Excel_SelectedIndex = Capacitance_Excel_SelectedIndex
            _cboDateOfPurchase_Excel_SelectedIndex = DateOfPurchase_Excel_SelectedIndex
            _cboPurchasePrice_Excel_SelectedIndex = PurchasePrice_Excel_SelectedIndex
            _cboFixedPrice_Excel_SelectedIndex = FixedPrice_Excel_SelectedIndex
            _cboLife_Excel_SelectedIndex = Life_Excel_SelectedIndex
            _cboMemo_Excel_SelectedIndex = Memo_Excel_SelectedIndex
            _cboAdditionalInfo_Excel1_SelectedIndex = AdditionalInfo_Excel1_SelectedIndex
            _cboAdditionalInfo_Excel2_SelectedIndex = AdditionalInfo_Excel2_SelectedIndex
            _cboAdditionalInfo_Excel3_SelectedIndex = AdditionalInfo_Excel3_SelectedIndex
            _cboAdditionalInfo_Excel4_SelectedIndex = AdditionalInfo_Excel4_SelectedIndex
            _cboAdditionalInfo_Excel5_SelectedIndex = AdditionalInfo_Excel5_SelectedIndex
            _cboAdditionalInfo_Excel6_SelectedIndex = AdditionalInfo_Excel6_SelectedIndex
            _cboAdditionalInfo_Excel7_SelectedIndex = AdditionalInfo_Excel7_SelectedIndex
            _cboAdditionalInfo_Excel8_SelectedIndex = AdditionalInfo_Excel8_SelectedIndex
            _cboAdditionalInfo_Excel9_SelectedIndex = AdditionalInfo_Excel9_SelectedIndex
            _cboAdditionalInfo_Excel10_SelectedIndex = AdditionalInfo_Excel10_SelectedIndex
        End Sub

        ''' <summary>
        ''' This is the constructor to use when opening a spreadsheet whose earlier selections
        ''' should come back. If no settings file exists, every index stays -1.
        ''' </summary>
        Public Sub New(xlsFileName As String)
            Me.New
            ' This must come before Load, because FileName is derived from _ExcelFileName. If the
            ' order were reversed, Load would look for ".cfg" in the settings folder instead of,
            ' for example, "Equip.xlsx.cfg".
            _ExcelFileName = xlsFileName
            Load()
        End Sub

        ''' <summary>
        ''' This is public, so callers can clear all selections on a live instance. ExcelFileName is
        ''' not touched, so a following Save overwrites the same settings file with all -1 values.
        ''' </summary>
        Public Sub InitializeProperties()
            _cboEquipNo_Excel_SelectedIndex = -1
            _cboEquipName_Excel_SelectedIndex = -1
            _cboMakerName_Excel_SelectedIndex = -1
            _cboModelName_Excel_SelectedIndex = -1
            _cboLotNo_Excel_SelectedIndex = -1
            _cboSupplierName_Excel_SelectedIndex = -1
            _cboMangPostName_Excel_SelectedIndex = -1
            _cboCategoryName_Excel_SelectedIndex = -1
            _cboSubCategoryName1_Excel_SelectedIndex = -1
            _cboSubCategoryName2_Excel_SelectedIndex = -1
            _cboBihinNo_Excel_SelectedIndex = -1
            _cboJanCode_Excel_SelectedIndex = -1
            _cboApprovalNo_Excel_SelectedIndex = -1
            _cboCapacitance_Excel_SelectedIndex = -1
            _cboDateOfPurchase_Excel_SelectedIndex = -1
            _cboPurchasePrice_Excel_SelectedIndex = -1
            _cboFixedPrice_Excel_SelectedIndex = -1
            _cboLife_Excel_SelectedIndex = -1
            _cboMemo_Excel_SelectedIndex = -1
            _cboAdditionalInfo_Excel1_SelectedIndex = -1
            _cboAdditionalInfo_Excel2_SelectedIndex = -1
            _cboAdditionalInfo_Excel3_SelectedIndex = -1
            _cboAdditionalInfo_Excel4_SelectedIndex = -1
            _cboAdditionalInfo_Excel5_SelectedIndex = -1
            _cboAdditionalInfo_Excel6_SelectedIndex = -1
            _cboAdditionalInfo_Excel7_SelectedIndex = -1
            _cboAdditionalInfo_Excel8_SelectedIndex = -1
            _cboAdditionalInfo_Excel9_SelectedIndex = -1
            _cboAdditionalInfo_Excel10_SelectedIndex = -1
        End Sub

        ''' <summary>
        ''' The whole instance is written, ExcelFileName included. Reading FileName here also makes
        ''' sure the settings folder exists before the write.
        ''' </summary>
        Public Sub Save()
            XmlUtil.Serialize(Me, FileName)
        End Sub

        ''' <summary>
        ''' Current values are replaced only when the settings file exists and XmlUtil reports
        ''' success. A missing file or any other result leaves this instance exactly as it was.
        ''' </summary>
        Public Sub Load()
            If Not File.Exists(FileName) Then
                Return
            End If

            ' Reading into a separate instance means a failed or partial read never leaves this
            ' object half overwritten. Values are copied across only in the Success branch.
            Dim CurrentParam As New SelectIndecies
            ' Only Definitions.FunctionReturn.Success is handled. Every other return value falls
            ' through without a Case Else, so no error reaches the caller.
            Select Case XmlUtil.Deserialize(CurrentParam, FileName)
                Case Definitions.FunctionReturn.Success
                    ' The stored path can differ from the one used to open the file whenever only
                    ' the directory differs. For example, opening "D:\b\Equip.xlsx" with a .cfg
                    ' saved from "C:\a\Equip.xlsx" sets ExcelFileName to "C:\a\Equip.xlsx".
                    ' FileName still resolves to the same "Equip.xlsx.cfg", so later saves go to
                    ' the same place.
                    _ExcelFileName = CurrentParam.ExcelFileName
                    ' The copies below must cover every property that Save writes. A new index
                    ' property also needs lines in InitializeProperties, the full constructor and
                    ' here, or it will be saved but never restored.
                    _cboEquipNo_Excel_SelectedIndex = CurrentParam.cboEquipNo_Excel_SelectedIndex
                    _cboEquipName_Excel_SelectedIndex = CurrentParam.cboEquipName_Excel_SelectedIndex
                    _cboMakerName_Excel_SelectedIndex = CurrentParam.cboMakerName_Excel_SelectedIndex
                    _cboModelName_Excel_SelectedIndex = CurrentParam.cboModelName_Excel_SelectedIndex
                    _cboLotNo_Excel_SelectedIndex = CurrentParam.cboLotNo_Excel_SelectedIndex
                    _cboSupplierName_Excel_SelectedIndex = CurrentParam.cboSupplierName_Excel_SelectedIndex
                    _cboMangPostName_Excel_SelectedIndex = CurrentParam.cboMangPostName_Excel_SelectedIndex
                    _cboCategoryName_Excel_SelectedIndex = CurrentParam.cboCategoryName_Excel_SelectedIndex
                    _cboSubCategoryName1_Excel_SelectedIndex = CurrentParam.cboSubCategoryName1_Excel_SelectedIndex
                    _cboSubCategoryName2_Excel_SelectedIndex = CurrentParam.cboSubCategoryName2_Excel_SelectedIndex
                    _cboBihinNo_Excel_SelectedIndex = CurrentParam.cboBihinNo_Excel_SelectedIndex
                    _cboJanCode_Excel_SelectedIndex = CurrentParam.cboJanCode_Excel_SelectedIndex
                    _cboApprovalNo_Excel_SelectedIndex = CurrentParam.cboApprovalNo_Excel_SelectedIndex
                    _cboCapacitance_Excel_SelectedIndex = CurrentParam.cboCapacitance_Excel_SelectedIndex
                    _cboDateOfPurchase_Excel_SelectedIndex = CurrentParam.cboDateOfPurchase_Excel_SelectedIndex
                    _cboPurchasePrice_Excel_SelectedIndex = CurrentParam.cboPurchasePrice_Excel_SelectedIndex
                    _cboFixedPrice_Excel_SelectedIndex = CurrentParam.cboFixedPrice_Excel_SelectedIndex
                    _cboLife_Excel_SelectedIndex = CurrentParam.cboLife_Excel_SelectedIndex
                    _cboMemo_Excel_SelectedIndex = CurrentParam.cboMemo_Excel_SelectedIndex
                    _cboAdditionalInfo_Excel1_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel1_SelectedIndex
                    _cboAdditionalInfo_Excel2_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel2_SelectedIndex
                    _cboAdditionalInfo_Excel3_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel3_SelectedIndex
                    _cboAdditionalInfo_Excel4_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel4_SelectedIndex
                    _cboAdditionalInfo_Excel5_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel5_SelectedIndex
                    _cboAdditionalInfo_Excel6_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel6_SelectedIndex
                    _cboAdditionalInfo_Excel7_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel7_SelectedIndex
                    _cboAdditionalInfo_Excel8_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel8_SelectedIndex
                    _cboAdditionalInfo_Excel9_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel9_SelectedIndex
                    ' This is the last value copied. After it, every index matches the file, and
                    ' an index the file does not hold keeps whatever value the scratch instance
                    ' ended up with from its -1 start.
                    _cboAdditionalInfo_Excel10_SelectedIndex = CurrentParam.cboAdditionalInfo_Excel10_SelectedIndex
            End Select
        End Sub
    End Class
End Namespace
