' Holds the program's environment settings: connection details for the main database and the SPD
' database, folder paths, the alert lead time, department, report, startup, import, login and
' support settings. Data_Load copies the current values from DBInfo, PATHInfo, ALERTInfo,
' POSTInfo, REPORTInfo, STARTUPInfo, IMPORTInfo, LOGINInfo and SUPPORTInfo into this instance's
' private fields. The categorized public properties then expose those fields. Data_Update works
' the other way. It builds a fresh instance from those same sources, encrypts both user IDs and
' both passwords with LegacyDecrypter.Encrypt, and passes that instance to M_XML.XML_Serialize.
' The two methods share no state, because each reads the sources directly.
Imports MedicalSupport.Common.Base

Public Class EnvironmentSetting
    ''' <summary>
    ''' Gives names to the values 0 and 1. Nothing in this class converts SortType to or from this
    ''' enum, so SortType still accepts any Integer.
    ''' </summary>
    Enum SortedBy
        Manual = 0
        Automatic = 1
    End Enum

    ''' <summary>
    ''' Connection settings for the main database. Data_Load stores the user ID and password exactly
    ''' as DBInfo returns them, without the Encrypt step that Data_Update applies.
    ''' </summary>
    Private _Server_MEDB As String
    Private _DataBase_MEDB As String
    Private _UID_MEDB As String
    Private _PWD_MEDB As String

    ''' <summary>
    ''' The same four connection values for the SPD database, read from the SPD-prefixed DBInfo
    ''' members.
    ''' </summary>
    Private _Server_SPDDB As String
    Private _DataBase_SPDDB As String
    Private _UID_SPDDB As String
    Private _PWD_SPDDB As String

    Private _SharedDir As String
    Private _EquipPictDir As String
    Private _DefaultPict As String
    Private _AttachedFileDir As String
    Private _CheckListDir As String
    Private _BeforeLimit As String
    Private _MEPostCode As String
    Private _ReportFotter As String
    ''' <summary>
    ''' These three fields use enum types while their properties are Integer. The getters widen the
    ''' enum to Integer, and the setters rely on implicit narrowing, which compiles only with Option
    ''' Strict Off. Any integer is stored, even one that no enum member has.
    ''' </summary>
    Private _RentReciept As 貸出伝票
    Private _CheckLabel As 定期点検済ラベル
    Private _StartUpWindow As スタートアップウィンドウ
    Private _ImportSheet As String
    ''' <summary>
    ''' Both authorization modes are AuthoMode fields behind Integer properties, with the same
    ''' implicit conversion as the report and startup fields.
    ''' </summary>
    Private _AuthorizationMode As AuthoMode
    Private _AuthorizationMode_SPD As AuthoMode
    Private _EncryptedLoginBarcode As Boolean
    ''' <summary>
    ''' Starts at -1 rather than 0, so it reads -1 until Data_Load runs or FacirityCode is set.
    ''' </summary>
    Private _FacirityCode As Integer = -1
    Private _SupportURL As String
    Private _SortType As Integer
    Private _UseFacility As Boolean

    ''' <summary>
    ''' Refreshes every field of this instance from the shared Info sources. Calling it again
    ''' overwrites any values set through the properties since the last load.
    ''' </summary>
    Sub Data_Load()
        'app.configに値を直接書き込む形にしたが、使用への影響を少なくする為この設計のままとする
        _Server_MEDB = DBInfo.Server
        _DataBase_MEDB = DBInfo.DataBase
        _UID_MEDB = DBInfo.UID
        _PWD_MEDB = DBInfo.PWD
        _AuthorizationMode = DBInfo.AuthorizationMode

        _Server_SPDDB = DBInfo.SPDServer
        _DataBase_SPDDB = DBInfo.SPDDataBase
        _UID_SPDDB = DBInfo.SPDUID
        _PWD_SPDDB = DBInfo.SPDPWD
        _AuthorizationMode_SPD = DBInfo.SPDAuthorizationMode

        _SharedDir = PATHInfo.SharedFolder
        _EquipPictDir = PATHInfo.EquipPict
        _DefaultPict = PATHInfo.DefaultPict
        _AttachedFileDir = PATHInfo.AttachedFileDir
        _CheckListDir = PATHInfo.CheckListDir

        ' Kept as a string. No conversion to a month count happens here, so a non-numeric value
        ' passes through unchanged.
        _BeforeLimit = ALERTInfo.BeforeLimit
        _FacirityCode = POSTInfo.FacirityCode
        _UseFacility = POSTInfo.UseFacility
        _SortType = POSTInfo.SortType
        _MEPostCode = POSTInfo.DefaultManagementPostCode
        _ReportFotter = REPORTInfo.FooterText
        _RentReciept = REPORTInfo.RentReciept
        _CheckLabel = REPORTInfo.CheckLabel
        _StartUpWindow = STARTUPInfo.StartUpWindow
        _ImportSheet = IMPORTInfo.ImportSheetName
        _EncryptedLoginBarcode = LOGINInfo.EncryptedLoginBarcode
        _SupportURL = SUPPORTInfo.SupportURL

    End Sub

    ''' <summary>
    ''' Saves the settings through a separate EnvironmentSetting, not through this instance. The
    ''' values come straight from the Info sources, and this object's own fields play no part in
    ''' what is serialized.
    ''' </summary>
    Sub Data_Update()
        'app.configに値を直接書き込む
        Dim f As New EnvironmentSetting

        With f
            .Server = DBInfo.Server
            .DataBase = DBInfo.DataBase
            ' User IDs and passwords pass through LegacyDecrypter.Encrypt before they go on the
            ' saved copy. The serialized instance therefore holds the Encrypt output, while
            ' Data_Load's copy holds the values as DBInfo returns them.
            .UID = LegacyDecrypter.Encrypt(DBInfo.UID)
            .PWD = LegacyDecrypter.Encrypt(DBInfo.PWD)
            .AuthorizationMode = DBInfo.AuthorizationMode

            .Server_SPD = DBInfo.SPDServer
            .DataBase_SPD = DBInfo.SPDDataBase
            ' The SPD credentials get the same Encrypt step. Without it the two credential sets
            ' would be saved in different forms.
            .UID_SPD = LegacyDecrypter.Encrypt(DBInfo.SPDUID)
            .PWD_SPD = LegacyDecrypter.Encrypt(DBInfo.SPDPWD)
            .AuthorizationMode_SPD = DBInfo.SPDAuthorizationMode

            .SharedDir = PATHInfo.SharedFolder
            .EquipPictDir = PATHInfo.EquipPict
            .DefaultPict = PATHInfo.DefaultPict
            .AttachedFileDir = PATHInfo.AttachedFileDir
            .CheckListDir = PATHInfo.CheckListDir

            .BeforeLimit = ALERTInfo.BeforeLimit

            .FacirityCode = POSTInfo.FacirityCode
            .UseFacility = POSTInfo.UseFacility
            .SortType = POSTInfo.SortType
            .MEPostCode = POSTInfo.DefaultManagementPostCode
            .ReportFotter = REPORTInfo.FooterText
            .RentReciept = REPORTInfo.RentReciept
            .CheckLabel = REPORTInfo.CheckLabel
            .StartUpWindow = STARTUPInfo.StartUpWindow
            .ImportSheet = IMPORTInfo.ImportSheetName
            .EncryptedLoginBarcode = LOGINInfo.EncryptedLoginBarcode
            .SupportURL = SUPPORTInfo.SupportURL
        End With

        'XMLに書き込み
        M_XML.XML_Serialize(f)
    End Sub

    ''' <summary>
    ''' Category and Description are System.ComponentModel attributes. A PropertyGrid uses them to
    ''' group properties under the category heading and to show the description text. Each property
    ''' here simply reads or writes its backing field, with no checks.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定"), _
    System.ComponentModel.Description("データベースサーバー名")> _
    Public Property Server() As String
        Get
            Return _Server_MEDB
        End Get
        Set(ByVal Value As String)
            _Server_MEDB = Value
        End Set
    End Property

    <System.ComponentModel.Category("データベース設定"), _
    System.ComponentModel.Description("使用データベース名")> _
    Public Property DataBase() As String
        Get
            Return _DataBase_MEDB
        End Get
        Set(ByVal Value As String)
            _DataBase_MEDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the user ID as stored. After Data_Load that is DBInfo's value; on the instance
    ''' Data_Update builds, it is the Encrypt output.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定"), _
    System.ComponentModel.Description("ユーザーID")> _
    Public Property UID() As String
        Get
            Return _UID_MEDB
        End Get
        Set(ByVal Value As String)
            _UID_MEDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as UID: plain as loaded, encrypted only on the copy that Data_Update serializes.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定"), _
    System.ComponentModel.Description("パスワード")> _
    Public Property PWD() As String
        Get
            Return _PWD_MEDB
        End Get
        Set(ByVal Value As String)
            _PWD_MEDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the AuthoMode field as Integer. A value assigned here is not checked against
    ''' AuthoMode's members.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定"), _
    System.ComponentModel.Description("データベースの認証モード")> _
    Public Property AuthorizationMode() As Integer
        Get
            Return _AuthorizationMode
        End Get
        Set(ByVal Value As Integer)
            _AuthorizationMode = Value
        End Set
    End Property

    <System.ComponentModel.Category("データベース設定(SPD)"), _
    System.ComponentModel.Description("データベースサーバー名(SPD)")> _
    Public Property Server_SPD() As String
        Get
            Return _Server_SPDDB
        End Get
        Set(ByVal Value As String)
            _Server_SPDDB = Value
        End Set
    End Property

    <System.ComponentModel.Category("データベース設定(SPD)"), _
    System.ComponentModel.Description("使用データベース名(SPD)")> _
    Public Property DataBase_SPD() As String
        Get
            Return _DataBase_SPDDB
        End Get
        Set(ByVal Value As String)
            _DataBase_SPDDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Like UID, this holds the Encrypt output only on the instance built by Data_Update.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定(SPD)"), _
    System.ComponentModel.Description("ユーザーID(SPD)")> _
    Public Property UID_SPD() As String
        Get
            Return _UID_SPDDB
        End Get
        Set(ByVal Value As String)
            _UID_SPDDB = Value
        End Set
    End Property
    <System.ComponentModel.Category("データベース設定(SPD)"), _
    System.ComponentModel.Description("パスワード(SPD)")> _
    Public Property PWD_SPD() As String
        Get
            Return _PWD_SPDDB
        End Get
        Set(ByVal Value As String)
            _PWD_SPDDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Integer-over-AuthoMode conversion as AuthorizationMode, applied to the SPD field.
    ''' </summary>
    <System.ComponentModel.Category("データベース設定(SPD)"), _
    System.ComponentModel.Description("データベースの認証モード(SPD)")> _
    Public Property AuthorizationMode_SPD() As Integer
        Get
            Return _AuthorizationMode_SPD
        End Get
        Set(ByVal Value As Integer)
            _AuthorizationMode_SPD = Value
        End Set
    End Property

    <System.ComponentModel.Category("パス設定"), _
    System.ComponentModel.Description("MEister用共有フォルダ")> _
    Public Property SharedDir() As String
        Get
            Return _SharedDir
        End Get
        Set(ByVal Value As String)
            _SharedDir = Value
        End Set
    End Property

    <System.ComponentModel.Category("パス設定"), _
    System.ComponentModel.Description("機器画像保存ディレクトリ")> _
    Public Property EquipPictDir() As String
        Get
            Return _EquipPictDir
        End Get
        Set(ByVal Value As String)
            _EquipPictDir = Value
        End Set
    End Property

    <System.ComponentModel.Category("パス設定"), _
    System.ComponentModel.Description("未登録機器画像の代替画像")> _
    Public Property DefaultPict() As String
        Get
            Return _DefaultPict
        End Get
        Set(ByVal Value As String)
            _DefaultPict = Value
        End Set
    End Property

    <System.ComponentModel.Category("パス設定"), _
    System.ComponentModel.Description("添付文書等保存ディレクトリ")> _
    Public Property AttachedFileDir() As String
        Get
            Return _AttachedFileDir
        End Get
        Set(ByVal Value As String)
            _AttachedFileDir = Value
        End Set
    End Property

    <System.ComponentModel.Category("パス設定"), _
    System.ComponentModel.Description("定期点検記録簿保存ディレクトリ")> _
    Public Property CheckListDir() As String
        Get
            Return _CheckListDir
        End Get
        Set(ByVal Value As String)
            _CheckListDir = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as String although the description asks for a month count n, so callers must convert
    ''' it themselves.
    ''' </summary>
    <System.ComponentModel.Category("警告設定"), _
    System.ComponentModel.Description("次回定期点検実施ｎヶ月前に警告を促す、係数ｎ")> _
    Public Property BeforeLimit() As String
        Get
            Return _BeforeLimit
        End Get
        Set(ByVal Value As String)
            _BeforeLimit = Value
        End Set
    End Property

    <System.ComponentModel.Category("部署設定"), _
    System.ComponentModel.Description("関連施設の機器の管理")> _
    Public Property UseFacility() As Boolean
        Get
            Return _UseFacility
        End Get
        Set(ByVal Value As Boolean)
            _UseFacility = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads -1 until Data_Load or this setter supplies a value.
    ''' </summary>
    <System.ComponentModel.Category("部署設定"), _
    System.ComponentModel.Description("施設コード")> _
    Public Property FacirityCode() As Integer
        Get
            Return _FacirityCode
        End Get
        Set(ByVal Value As Integer)
            _FacirityCode = Value
        End Set
    End Property

    <System.ComponentModel.Category("部署設定"), _
    System.ComponentModel.Description("ME課部署コード")> _
    Public Property MEPostCode() As String
        Get
            Return _MEPostCode
        End Get
        Set(ByVal Value As String)
            _MEPostCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer. SortedBy names 0 as Manual and 1 as Automatic.
    ''' </summary>
    <System.ComponentModel.Category("部署設定"), _
    System.ComponentModel.Description("ソート順の設定")> _
    Public Property SortType() As Integer
        Get
            Return _SortType
        End Get
        Set(ByVal Value As Integer)
            _SortType = Value
        End Set
    End Property

    <System.ComponentModel.Category("レポート設定"), _
    System.ComponentModel.Description("レポート共通フッター文字列")> _
    Public Property ReportFotter() As String
        Get
            Return _ReportFotter
        End Get
        Set(ByVal Value As String)
            _ReportFotter = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter widens the 貸出伝票 field to Integer. The setter stores any integer into that enum
    ''' field without a range check.
    ''' </summary>
    <System.ComponentModel.Category("レポート設定"), _
    System.ComponentModel.Description("貸出登録時の伝票")> _
    Public Property RentReciept() As Integer
        Get
            Return _RentReciept
        End Get
        Set(ByVal Value As Integer)
            _RentReciept = Value
        End Set
    End Property

    ''' <summary>
    ''' Same conversion as RentReciept, here for the 定期点検済ラベル field.
    ''' </summary>
    <System.ComponentModel.Category("レポート設定"), _
    System.ComponentModel.Description("定期点検済ラベル")> _
    Public Property CheckLabel() As Integer
        Get
            Return _CheckLabel
        End Get
        Set(ByVal Value As Integer)
            _CheckLabel = Value
        End Set
    End Property

    ''' <summary>
    ''' Same conversion for the スタートアップウィンドウ field.
    ''' </summary>
    <System.ComponentModel.Category("スタートアップ設定"), _
    System.ComponentModel.Description("システム起動時に表示するウィンドウ")> _
    Public Property StartUpWindow() As Integer
        Get
            Return _StartUpWindow
        End Get
        Set(ByVal Value As Integer)
            _StartUpWindow = Value
        End Set
    End Property

    <System.ComponentModel.Category("インポート設定"), _
    System.ComponentModel.Description("インポートに使用するExcelファイルのシート名")> _
    Public Property ImportSheet() As String
        Get
            Return _ImportSheet
        End Get
        Set(ByVal Value As String)
            _ImportSheet = Value
        End Set
    End Property

    <System.ComponentModel.Category("その他設定"), _
    System.ComponentModel.Description("ログイン時に使用するバーコードを暗号化するかどうかのフラグ")> _
    Public Property EncryptedLoginBarcode() As Boolean
        Get
            Return _EncryptedLoginBarcode
        End Get
        Set(ByVal Value As Boolean)
            _EncryptedLoginBarcode = Value
        End Set
    End Property

    <System.ComponentModel.Category("その他設定"), _
    System.ComponentModel.Description("サポートサイトのURL")> _
    Public Property SupportURL() As String
        Get
            Return _SupportURL
        End Get
        Set(ByVal Value As String)
            _SupportURL = Value
        End Set
    End Property
End Class
