' Holds the process-wide state and fixed codes shared by the import program. This covers one SQL
' Server connection and its optional transaction, the settings-file path, display format strings
' and node tag prefixes. It also holds one settings structure per area, plus the numeric codes for
' statuses, masters, history lists and stored-procedure lists. Every field is a single shared
' instance that any file importing GlobalDefinitions reads and writes. SETTINGFILE is expected to
' be filled by XML_Deserialize before Err_AppendLogFile runs, because the log folder is taken from
' its directory. The sentinels -100, -99 and -1 mean the same in SELECTVAL_* and in several enums.
Imports GlobalDefinitions
Imports System.Data.SqlClient
Namespace Global.GlobalDefinitions
''' <summary>
''' As a Module, its members are Shared and can be used unqualified wherever GlobalDefinitions is
''' imported, as M_XML does with SETTINGFILE; M_Error reaches the same field through the full
''' GlobalDefinitions.Definitions path.
''' </summary>
Module Definitions
    ''' <summary>
    ''' One connection object for the whole process, so opening or closing it affects every other
    ''' caller that uses this field.
    ''' </summary>
    Public GdbCONN As SqlConnection

    ''' <summary>
    ''' Nothing stands for no transaction in progress; because the field is shared, a transaction
    ''' stored here is seen by every reader, so it has to be reset to Nothing after commit or
    ''' rollback for that meaning to hold.
    ''' </summary>
    Public GdbTX As SqlTransaction = Nothing

    ''' <summary>
    ''' The first of January 1753 is the earliest value the SQL Server datetime type accepts, so
    ''' this date can be sent through ADO.NET where DateTime.MinValue (year 1) would be rejected as
    ''' out of range.
    ''' </summary>
    Public DATETIME_NothingValue_ADO As DateTime = CDate("1/1/1753 12:00:00 AM")

#Region "グローバル定数定義"
    ''' <summary>
    ''' Prompt text for the first entry of a selection list; -99 (SELECTVAL_CONFIRM) is the code
    ''' that the enums below give to the same 選択してください state.
    ''' </summary>
    Public Const CONFIRMString As String = "(選択してください)"
    ''' <summary>
    ''' Only a file name; XML_Deserialize appends it to the MEister folder under the system drive
    ''' root when no path is given on the command line, and stores the result in SETTINGFILE.
    ''' </summary>
    Public Const SETTINGXML As String = "_setting.xml"
    ''' <summary>
    ''' Full path of the settings file, unset until XML_Deserialize assigns it; XML_Serialize writes
    ''' to this path and Err_AppendLogFile places its Logs folder next to it.
    ''' </summary>
    Public SETTINGFILE As String
    ''' <summary>
    ''' These values reappear in the enums: -100 is 全件/全て, -99 is 選択してください/未選択 and -1 is
    ''' 設定なし/テーブル一覧, all below the non-negative real codes of enmステータス and enmマスタ.
    ''' </summary>
    Public Const SELECTVAL_ALL As Integer = -100, SELECTVAL_CONFIRM As Integer = -99, SELECTVAL_None As Integer = -1

#Region "表示書式定数定義"
    '数値書式
    Public Const NUMFORMAT_Comma As String = "#,##0"
    ''' <summary>
    ''' With .NET custom formats, 1234.56 prints as "1,234.6" here and "1,234.56" with
    ''' NUMFORMAT_Comma_Point2; the comma only groups thousands.
    ''' </summary>
    Public Const NUMFORMAT_Comma_Point1 As String = "#,##0.0"
    Public Const NUMFORMAT_Comma_Point2 As String = "#,##0.00"
    ''貨幣書式
    Public Const CURRENCYFORMAT_Long As String = "\\#,##0.00"
    Public Const CURRENCYFORMAT_Short As String = "\\#,##0"
    ''日時書式
    Public Const DATETIMEFORMAT_Long As String = "yyyy/MM/dd HH:mm:ss"

    ''' <summary>
    ''' "/" in these patterns is the culture's date separator, so slashes appear only under a
    ''' culture such as ja-JP whose separator is "/"; yy keeps only the last two digits of the year.
    ''' </summary>
    Public Const DATEFORMAT_Long As String = "yyyy/MM/dd"
    Public Const DATEFORMAT_Short As String = "yy/MM/dd"

    ''' <summary>
    ''' hh counts 01-12 and HH counts 00-23, so 13:05:00 prints as "01:05:00" with the first pattern
    ''' and "13:05:00" with the second.
    ''' </summary>
    Public Const TIMEFORMAT_12 As String = "hh:mm:ss"
    Public Const TIMEFORMAT_24 As String = "HH:mm:ss"

    ''' <summary>
    ''' Every prefix in this group is six characters ending in "_", so a tag splits into prefix and
    ''' key at a fixed position of 6.
    ''' </summary>
    Public Const TAGHEADER_Root As String = "@Root_"
    Public Const TAGHEADER_Master As String = "@Mstr_"
    Public Const TAGHEADER_Category As String = "Ctgry_"
    Public Const TAGHEADER_Maker As String = "Maker_"
    Public Const TAGHEADER_Model As String = "Model_"

    Public Const TAGHEADER_Catalog As String = "@ctlg_"
    Public Const TAGHEADER_List As String = "@list_"
    Public Const TAGHEADER_TVExplr As String = "@tvex_"
    Public Const TAGHEADER_List_Categorized As String = "@ctgr_"
    Public Const TAGHEADER_List_Renting As String = "@rent_"

    Public Const MEISTERUSERSROOM As String = "http://forum.example/group/community?hl=ja"
#End Region
#End Region

#Region "共通定義"

#End Region

#Region "変数定義"
    'ログインユーザ情報
    Public LOGINInfo As LOGIN
    'データベース関連情報
    Public DBInfo As typMEDB
    'ファイルパス関連情報の設定
    Public PATHInfo As typPATH
    'ポスト情報の設定
    Public POSTInfo As typPOST
    ''' <summary>
    ''' This initializer runs once, when the module is initialized and POSTInfo still holds its
    ''' zeroed default, so the field starts at 0; as an Integer copy it does not follow later
    ''' changes to POSTInfo.FacirityCode.
    ''' </summary>
    Public GSelectedFacilityCode As Integer = POSTInfo.FacirityCode

    '定期点検/耐用年数接近/貸出期限接近の表示日数のデフォルト値(日数後まで)の設定
    Public ALERTInfo As typALERT

    '帳票情報の設定
    Public REPORTInfo As typReport

    'スタートアップ情報
    Public STARTUPInfo As typStartUp

    '取り込み/取り込み用情報
    Public IMPORTInfo As typImport

    '登録時の情報
    Public REGInfo As typRegInfo

    'サポート情報
    Public SUPPORTInfo As typSupportInfo

    Public Additionalinfo As typAddtionalInfo
#End Region

#Region "構造体定義"
    ''' <summary>
    ''' データベースの情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typMEDB
        Public Server As String '//DBが存在するサーバー名
        Public DataBase As String '//DBのデータベース名
        Public UID As String '//DBに接続する際のユーザID(SQL認証時に使用)
        Public PWD As String '//DBに接続する際のパスワード(SQL認証時に使用)
        Public AuthorizationMode As AuthoMode '//DBサーバに対して認証要求を行う際の認証形式(SQL認証/WIndows認証)
        Public SPDServer As String '//SPDが存在するサーバー名
        Public SPDDataBase As String '//SPDが存在するデータベース名
        Public SPDUID As String '//SPDサーバに接続する際のユーザID(SQL認証時に使用)
        Public SPDPWD As String '//SPDサーバに接続する際のパスワード(SQL認証時に使用)
        Public SPDAuthorizationMode As AuthoMode '//SPDサーバに対して認証要求を行う際の認証形式(SQL認証/WIndows認証)
    End Structure

    ''' <summary>
    ''' ファイルパス関連の情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typPATH
        Public EquipPict As String '//機器画像ファイルの格納フォルダパス
        Public DefaultPict As String '//機器画像ファイルが存在しない場合にデフォルトで表示する画像ファイル
        Public AttachedFileDir As String '//添付ファイルの格納場所
        Public CheckListDir As String '//点検チェックリストの格納場所(点検履歴関連)
        Public SharedFolder As String  ''//SPDからダウンロードする際に使用する共有フォルダ名
    End Structure

    ''' <summary>
    ''' 施設情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typPOST
        Public FacirityCode As Integer
        Public DefaultManagementPostCode As Integer
        Public SortType As SortedBy
        Public UseFacility As Boolean
    End Structure

    ''' <summary>
    ''' アラート表示の情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typALERT
        ''' <summary>
        ''' Held as text, not a number, so any code that uses the day count has to convert it first.
        ''' </summary>
        Public BeforeLimit As String
    End Structure

    ''' <summary>
    ''' 帳票関連の情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typReport
        Public FooterText As String '//帳票のフッタに表示するテキスト
        Public RentReciept As 貸出伝票 '//貸出伝票の種類
        Public CheckLabel As 定期点検済ラベル '//定期点検済ラベル
    End Structure

    ''' <summary>
    ''' スタートアップの情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typStartUp
        Public StartUpWindow As スタートアップウィンドウ '//起動時の初期表示
    End Structure

    ''' <summary>
    ''' 取り込み/取り込み用情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typImport
        Public ImportSheetName As String  '//Excelシート名
    End Structure

    ''' <summary>
    ''' 登録時の情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typRegInfo
        Public _ListViewMode As ListViewMode '//[一覧登録]での表示形式
    End Structure

    ''' <summary>
    ''' 履歴一覧などの情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typSupportInfo
        Public SupportURL As String '//サポートページ
    End Structure
    ''' <summary>
    ''' 備考の情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typAddtionalInfo
        Public EquipNo As String '//備考を表示する機器No
        ''' <summary>
        ''' CaptionN pairs with AdditionalInfoValueN by its number; the ten slots are separate
        ''' fields rather than an array, so code over them has to name each one.
        ''' </summary>
        Public AdditionalInfoCaption1 As String '//備考１の名称
        Public AdditionalInfoCaption2 As String '//備考２の名称
        Public AdditionalInfoCaption3 As String '//備考３の名称
        Public AdditionalInfoCaption4 As String '//備考４の名称
        Public AdditionalInfoCaption5 As String '//備考５の名称
        Public AdditionalInfoCaption6 As String '//備考６の名称
        Public AdditionalInfoCaption7 As String '//備考７の名称
        Public AdditionalInfoCaption8 As String '//備考８の名称
        Public AdditionalInfoCaption9 As String '//備考９の名称
        Public AdditionalInfoCaption10 As String '//備考１０の名称
        Public AdditionalInfoValue1 As String '//備考１の値
        Public AdditionalInfoValue2 As String '//備考２の値
        Public AdditionalInfoValue3 As String '//備考３の値
        Public AdditionalInfoValue4 As String '//備考４の値
        Public AdditionalInfoValue5 As String '//備考５の値
        Public AdditionalInfoValue6 As String '//備考６の値
        Public AdditionalInfoValue7 As String '//備考７の値
        Public AdditionalInfoValue8 As String '//備考８の値
        Public AdditionalInfoValue9 As String '//備考９の値
        Public AdditionalInfoValue10 As String '//備考１０の値
    End Structure

    Public Enum SortedBy
        ''' <summary>
        ''' Being 0, Automatic is what POSTInfo.SortType holds until a setting assigns another
        ''' value.
        ''' </summary>
        Automatic = 0
        Manual = 1
    End Enum

    ''' <summary>
    ''' SQL Server認証モード設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AuthoMode
        SQLAuthorize = 0  'SQL Server認証モード(_setting.xmlに記載されたID、Passを使用)
        WindowsAuthorize = 1  'WindowsNT認証モード(Windows認証に使用しているユーザになりすまし)
    End Enum

    ''' <summary>
    ''' ログインユーザ情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure LOGIN
        Public UserCode As Integer
        Public UserName As String
        Public LoginName As String
        Public AuthorityCode As 権限
        Public Memo As String
        Public IsLogined As Boolean
        Public LoginedHistoryID As Long
        Public EncryptedLoginBarcode As Boolean
    End Structure

#End Region

#Region "データ型定義"

#End Region

#Region "列挙体定義"

    ''' <summary>
    ''' ステータスマスタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmステータス As Integer
        設定なし = -1
        選択してください = -99
        全件 = -100

        待機中 = 0
        準備中 = 1
        定期点検中 = 2
        使用中 = 3
        修理中 = 4
        廃棄済 = 5
        貸出中 = 6
        借用中 = 7
        メーカー修理中 = 8
        故障 = 9
        レンタル期限切れ = 10
    End Enum

    ''' <summary>
    ''' 点検アラートの種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enm点検アラート As Integer
        全件 = -100
        アラートなし = 0

        点検時期接近 = 1
        点検時期到来 = 2
        点検時期超過 = 3
    End Enum
    ''' <summary>
    ''' 保守モードの設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enm保守モード As Integer
        一定運転時間毎点検 = 101
        定期点検 = 102
        その他点検 = 2
        修理 = 301
    End Enum
    ''' <summary>
    ''' 貸出記録の状態遷移
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enm貸出記録の状態遷移 As Integer
        変化なし = 0                        '//現在の状態のまま
        貸出開始 = 1                        '//貸出登録を実施
        貸出終了 = 10                       '//返却登録を実施
        貸出終了及び貸出開始 = 11    '//返却登録 -> 貸出登録の順で処理

    End Enum

    ''' <summary>
    ''' 評価
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmEvaluation As Integer
        ''' <summary>
        ''' None is -1 rather than 0, so a zero-initialized enmEvaluation reads as OK; None has to
        ''' be assigned explicitly.
        ''' </summary>
        None = -1
        OK = 0
        NG = 1
    End Enum

    ''' <summary>
    ''' 履歴一覧の種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enm履歴一覧 As Integer
        ステータス履歴 = 1
        準備履歴 = 2
        保守履歴 = 3
        一定期間毎点検履歴 = 31
        一定運転時間毎点検履歴 = 32
        貸出履歴 = 4
        貸出履歴_Excelからの読込 = 41
        貸出履歴_Excel読込一時テーブルから本テーブル = 42
        定期点検履歴 = 5
        定期点検履歴_Excelからの読込 = 51
        定期点検履歴_Excel読込一時テーブルから本テーブル = 52
        修理履歴 = 6
        修理履歴_部品 = 61
        日報履歴 = 7
        月報履歴 = 8
        使用履歴 = 9
        廃棄履歴 = 10
        待機履歴 = 0
        日常点検履歴 = 11
    End Enum

    ''' <summary>
    ''' ユーザの権限
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum 権限 As Integer
        管理者 = 0
        パワーユーザ = 1
        一般 = 2
        制限ユーザ = 3
        開発者 = 99
    End Enum

    ''' <summary>
    ''' 貸出伝票の種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum 貸出伝票 As Integer
        なし = 0
        納品書のみ = 1
        納品書と受領書 = 2
    End Enum

    ''' <summary>
    ''' 定期点検済ラベルの出力
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum 定期点検済ラベル As Integer
        出力しない = 0
        出力する = 1
    End Enum

    ''' <summary>
    ''' 起動時の初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum スタートアップウィンドウ As Integer
        なし = 0
        日別スケジュール = 1
        週間スケジュール = 5
        月間スケジュール = 2
        機器リスト = 3
        機器エクスプローラ = 4
        履歴一覧_ステータス = 11
        履歴一覧_貸出 = 12
        履歴一覧_保守 = 13
    End Enum

#Region "操作関連"
    ''' <summary>
    ''' 一覧の表示形式
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ListViewMode As Integer
        ''' <summary>
        ''' Detail = 0 is the mode REGInfo._ListViewMode holds until a setting assigns one.
        ''' </summary>
        Detail = 0
        SmallIcon = 1
        LargeIcon = 2
        Tiling = 3
        Thumbnail100 = 4
        Thumbnail160 = 5

    End Enum

    ''' <summary>
    ''' 表示内容の切り出しモード
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum 文字列切り出し As Integer
        FromLeft = 0            '文字列の左から切り出し
        FromRight = 1             '文字列の右から切り出し
    End Enum


    ''' <summary>
    ''' クラスの識別
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum クラス名 As Integer
        機器情報クラス = 0
        カタログクラス = 1
        保守クラス = 2
        ステータスクラス = 3
        日報クラス = 4
        月報クラス = 5

        貸出履歴クラス = 10
        貸出履歴_貸出中クラス = 11
        保守履歴クラス = 12
        クラス分類クラス = 13
        特定保守管理区分クラス = 14
        定期点検履歴クラス = 15
        定期点検新規登録クラス = 16
        メーカマスタクラス = 17
        仕入先マスタクラス = 18
        添付文書マスタクラス = 19
        診療科マスタクラス = 21
        ユーザマスタクラス = 22
        権限マスタクラス = 23


        待機履歴クラス = 20
        使用履歴クラス = 30
        修理依頼伝票クラス = 50
        ステータス履歴クラス = 40

        定期点検アラートクラス = 60
        画像情報クラス = 70
        日常点検履歴クラス = 80
        定期点検間隔クラス = 90
        メッセージクラス = 100
    End Enum

#End Region


#End Region

#Region "マスタ関連"

    ''' <summary>
    ''' Members after M_Maker count up by one, so M_Catalog is 6 and M_ReturnUser is 10; this
    ''' numbering is separate from enmマスタ, where the maker master is 101, so values are not
    ''' interchangeable between the two.
    ''' </summary>
    Public Enum enmMasterName As Integer
        M_Maker = 0
        M_Model
        M_Supplier
        M_Post
        M_Category
        M_SubCategory
        M_Catalog
        M_Equipment
        M_Disease
        M_RentUser
        M_ReturnUser

    End Enum

    ''' <summary>
    ''' マスタ及びテーブルのコード定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmマスタ As Integer
        全て = -100
        未選択 = -99
        テーブル一覧 = -1
        機器マスタ = 0
        ステータスマスタ = 1
        カテゴリマスタ = 2
        型式マスタ = 3
        品目分類マスタ = 4
        クラス分類マスタ = 5
        カタログマスタ = 6
        特定保守区分マスタ = 7
        資産区分マスタ = 8
        発生原因マスタ = 11
        対応結果マスタ = 12
        保守マスタ = 13
        対応区分マスタ = 14
        日常点検区分マスタ = 15
        廃棄理由マスタ = 16
        部品マスタ = 17
        ユーザマスタ = 18
        ユーザマスタ_ユーザコードからログインID = 19
        権限マスタ = 20
        添付ファイルマスタ = 21
        診療科マスタ = 22
        サブカテゴリマスタ = 23
        カテゴリ色マスタ = 24
        定期点検間隔マスタ = 25
        定期点検区分マスタ = 26
        病名マスタ = 27
        メーカマスタ = 101
        仕入先マスタ = 102
        部署マスタ = 103
        施設マスタ = 104
        診療科関連付テーブル = 201
        日別スケージュールテーブル = 901
        保守履歴テーブル = 902
        保守使用部品テーブル = 903
        定期点検テーブル = 904
        ステータス履歴テーブル = 905
        貸出履歴テーブル = 906
        日報テーブル = 907
        月報テーブル = 908
        ログイン履歴テーブル = 910
        日常点検履歴テーブル = 909
        保守使用部品ワークテーブル = 951
        貸出履歴インポート用ワークテーブル = 952
        定期点検履歴インポート用ワークテーブル = 953
    End Enum

    ''' <summary>
    ''' ログインしたユーザがアクセスできるマスタとそのコード定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum マスタテーブル As Integer
        全て = -100
        未選択 = -99
        テーブル一覧 = -1
        'メイン系
        M_機器マスタ = 0
        ''' <summary>
        ''' Codes 0 to 8 and several others match enmマスタ, but not all do: 19 and 20 are 権限マスタ and
        ''' 文書一覧マスタ here, versus ユーザマスタ_ユーザコードからログインID and 権限マスタ there, so convert by member, never
        ''' by number.
        ''' </summary>
        M_ステータス = 1
        M_カテゴリ = 2
        M_型式 = 3 'モデル
        M_品目分類マスタ = 4 '品目分類マスタ
        M_クラス分類 = 5 'クラス分類マスタ
        M_カタログマスタ = 6
        M_特定保守区分マスタ = 7
        M_資産区分 = 8  '資産区分マスタ
        M_定期点検マスタ = 9 '定期点検区分マスタ
        M_発生原因マスタ = 11  '発生原因
        M_対応結果 = 12  '対応結果マスタ
        M_保守マスタ = 13  '保守項目マスタ
        M_保守区分マスタ = 14  '保守区分マスタ
        M_準備区分マスタ = 15
        M_廃棄理由マスタ = 16
        'サポート
        M_部品マスタ = 17
        M_ユーザマスタ = 18
        M_ユーザマスタ2 = 182
        M_権限マスタ = 19
        M_文書一覧マスタ = 20
        M_添付ファイルマスタ = 21
        M_診療科マスタ = 22
        M_サブカテゴリマスタ = 23
        M_機器添付ファイルマスタ = 31
        M_カタログ添付ファイルマスタ = 32
        M_カテゴリ添付ファイルマスタ = 33
        M_日常点検添付ファイルマスタ = 34
        M_定期点検添付ファイルマスタ = 35
        M_修理添付ファイルマスタ = 36
        M_定期点検間隔区分マスタ = 37
        M_定期点検区分マスタ = 26
        M_病名マスタ = 27
        '運用拡張  : 101 to ***
        M_メーカ = 101
        M_仕入先 = 102
        M_部署 = 103
        M_施設 = 104
        '関連付け : 201 To ***
        M_診療科関連付テーブル = 201
        '本購入以降
        M_修理区分 = 501
        T_修理伝票履歴テーブル = 510
    End Enum

    ''' <summary>
    ''' Dim inside a Structure declares public fields. Code is typed Object so it can carry the key
    ''' of either master, and Mode tells which one it belongs to.
    ''' </summary>
    Structure PeriodicCheckIntervalMasterInfo
        Dim Code As Object
        Dim Mode As enmPeriodicCheckIntervalMaster
    End Structure

    ''' <summary>
    ''' M_Equipment is 0, so a PeriodicCheckIntervalMasterInfo left unset points at the equipment
    ''' master.
    ''' </summary>
    Public Enum enmPeriodicCheckIntervalMaster As Integer
        M_Equipment
        M_Catalog
    End Enum


    ''' <summary>
    ''' Members without a value take the previous one plus one, and explicit values restart the
    ''' count: 期間指定_機器別貸出期間集計 is 30, its _明細 is 34, the next three fill 31-33, and later runs start
    ''' at 40, 50, 60, 70 and 80. A member inserted without a value before such a break can take an
    ''' existing code; one added after 期間指定_機器別貸出期間集計 would become 31.
    ''' </summary>
    Public Enum enmStoredProcWithParams As Integer
        機器検索一覧 = 0
        カタログ検索一覧
        ステータス履歴検索一覧
        保守履歴検索一覧
        保守使用部品検索一覧
        機器別保守費用検索一覧
        貸出履歴検索一覧
        返却予定日アラート検索一覧
        定期点検スケジュール検索一覧
        返却予定スケジュール検索一覧
        準備履歴検索一覧
        機器検索一覧_耐用年数超過
        不動機器一覧
        部署別管理台数
        カテゴリ別管理台数
        資産区分別管理台数
        機器検索一覧_定期点検時期超過
        機器検索一覧_返却予定日超過
        機器検索一覧_親管理No検索
        機器検索一覧_グループ化機器
        日別定期点検予定
        日別定期点検実績
        日別返却予定
        日別返却実績
        週間定期点検予定
        週間定期点検実績
        日報検索一覧
        月報検索一覧
        機器検索一覧_カタログ登録機器
        機器検索一覧_管理台帳
        期間指定_機器別貸出期間集計
        期間指定_機器別貸出期間集計_明細 = 34
        一定運転時間毎点検履歴検索一覧 = 31
        一定期間毎点検履歴検索一覧
        定期点検履歴検索一覧
        修理状況一覧_仕入先別 = 40
        修理状況一覧_メーカ別
        添付ファイル一覧 = 50
        添付ファイル一覧2
        機器別保守費用検索一覧_明細
        機器検索一覧_貸出機器検索一覧
        機器検索一覧_部署別貸出台帳
        機器検索一覧_年間保守計画設定
        機器検索一覧_耐用年数到来予定表
        機器検索一覧_レンタル期限到来予定表
        機器検索一覧_レンタル期限超過
        診療科別使用履歴検索一覧 = 60
        貸出履歴インポート一時データ = 70
        定期点検履歴インポート一時データ
        ログイン履歴一覧 = 80
        定期点検間隔
        施設別機器検索一覧
        感染症患者への使用履歴
        期間指定機器別稼働率リスト
        月別ステータス履歴分析リスト
        ''' <summary>
        ''' Sits far below the other codes in this enum, which run from 0 to 85.
        ''' </summary>
        XXX = -999


    End Enum

#End Region

End Module
End Namespace
