' Loads application settings into the global info structures and supplies shared helpers for
' nulls, numeric parsing, status labels and message text. CMN_ReadIniSetting deserializes the
' settings file and lets registry values override the main database fields. It then copies
' everything into DBInfo, PATHInfo and the other structures. The DBNull helpers turn database
' nulls into an empty string, 0, SELECTVAL_None or the default Date, so callers can assign fields
' directly.
Option Explicit On
Option Strict Off
Imports System
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MedicalSupport.Common.Base
Imports System.Windows.Forms
Imports System.Diagnostics

Module M_Common

    ''' <summary>
    ''' Returns 0 on success and -1 when XML_Deserialize reports -1 or any step throws. After a
    ''' throw the error is logged, and the structures may be only partly filled.
    ''' </summary>
    Public Function CMN_ReadIniSetting() As Integer
        Try
            '------------------------------------------------------------------------------------------
            'ファイル初期化
            '------------------------------------------------------------------------------------------
            Dim Conf As New EnvironmentSetting

            Dim xmlserialized As Integer
            xmlserialized = XML_Deserialize(Conf)
            If xmlserialized = -1 Then
                Return xmlserialized
            End If

            ' Only server, authentication mode, user, password and database name come from the
            ' registry, replacing whatever the settings file held.
            Conf.Server = GetRegInfo("DBServer")
            Conf.AuthorizationMode = GetRegInfo("AuthoMode")

            Conf.UID = GetRegInfo("UID")
            ' The registry password goes through LegacyDecrypter.Decrypt, as do the SPD user and
            ' password below. The SPD server and database are copied as read.
            Conf.PWD = LegacyDecrypter.Decrypt(GetRegInfo("PWD"))
            Conf.DataBase = GetRegInfo("DBName")

            '===================================================================================
            ' データベース情報設定
            '===================================================================================
            With DBInfo
                .Server = Conf.Server
                .DataBase = Conf.DataBase
                .UID = Conf.UID
                .PWD = Conf.PWD

                .AuthorizationMode = CType(Conf.AuthorizationMode, M_Definition.AuthoMode)

                '2012/01/17 add start for SPD
                .SPDServer = Conf.Server_SPD
                .SPDDataBase = Conf.DataBase_SPD
                .SPDUID = LegacyDecrypter.Decrypt(Conf.UID_SPD)
                .SPDPWD = LegacyDecrypter.Decrypt(Conf.PWD_SPD)

                .SPDAuthorizationMode = CType(Conf.AuthorizationMode_SPD, M_Definition.AuthoMode)
                '2012/01/17 add end for SPD
            End With
            '----------------------------------------------------------------------------
            'インベントリ・ラベル共有フォルダの設定
            '----------------------------------------------------------------------------
            With PATHInfo
                ' Ensures a trailing separator so file names can be appended directly, e.g.
                ' "C:\Data" becomes "C:\Data\". An empty or missing SharedDir throws here, because
                ' index -1 or a null reference is read, and the Catch turns that into -1.
                ' AttachedFileDir and CheckListDir below behave the same; EquipPictDir and
                ' DefaultPict are copied unchanged.
                If Conf.SharedDir(Conf.SharedDir.Length - 1) <> Path.DirectorySeparatorChar Then
                    .SharedFolder = Conf.SharedDir & Path.DirectorySeparatorChar
                Else
                    .SharedFolder = Conf.SharedDir
                End If

                '装置写真ディレクトリ　2008/10/20
                .EquipPict = Conf.EquipPictDir

                '装置写真デフォルトファイル 2010/02/01
                .DefaultPict = Conf.DefaultPict

                '添付ファイルディレクトリ　2011/11/01
                If Conf.AttachedFileDir(Conf.AttachedFileDir.Length - 1) <> Path.DirectorySeparatorChar Then
                    .AttachedFileDir = Conf.AttachedFileDir & Path.DirectorySeparatorChar
                Else
                    .AttachedFileDir = Conf.AttachedFileDir
                End If

                'チェックリストディレクトリ
                If Conf.CheckListDir(Conf.CheckListDir.Length - 1) <> Path.DirectorySeparatorChar Then
                    .CheckListDir = Conf.CheckListDir & Path.DirectorySeparatorChar
                Else
                    .CheckListDir = Conf.CheckListDir
                End If
            End With

            '点検・メンテのアラート設定をする。
            With ALERTInfo
                .BeforeLimit = Conf.BeforeLimit
            End With

            With POSTInfo
                .DefaultManagementPostCode = Conf.MEPostCode
                .FacirityCode = Conf.FacirityCode
                .SortType = Conf.SortType
                .UseFacility = Conf.UseFacility
            End With

            With REPORTInfo
                .FooterText = Conf.ReportFotter
                .RentReciept = CType(Conf.RentReciept, M_Definition.貸出伝票)
                .CheckLabel = CType(Conf.CheckLabel, M_Definition.定期点検済ラベル)
            End With

            With STARTUPInfo
                .StartUpWindow = CType(Conf.StartUpWindow, M_Definition.スタートアップウィンドウ)
            End With

            With IMPORTInfo
                .ImportSheetName = Conf.ImportSheet
            End With

            With LOGINInfo
                .EncryptedLoginBarcode = Conf.EncryptedLoginBarcode
            End With

            With SUPPORTInfo
                ' A missing or empty SupportURL falls back to a built-in default address.
                If IsNothing(Conf.SupportURL) OrElse Conf.SupportURL = "" Then
                    .SupportURL = "http://forum.example/group/supportforum?hl=ja"
                Else
                    .SupportURL = Conf.SupportURL
                End If
            End With


            Return 0
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Both DBNull and Nothing yield ""; any other value is converted to String implicitly under
    ''' Option Strict Off.
    ''' </summary>
    Public Function CMN_DBNull2ZeroStr(Value As Object) As String
        If Not IsDBNull(Value) AndAlso Not IsNothing(Value) Then
            Return Value
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Only DBNull maps to 0; other values convert implicitly to Long, so a non-numeric string
    ''' throws.
    ''' </summary>
    Public Function CMN_DBNull2ZeroInt(n As Object) As Long
        If IsDBNull(n) Then
            Return 0
        Else
            Return n
        End If
    End Function

    Public Function CMN_DBNull2Selectval_None(n As Object) As Integer
        If IsDBNull(n) Then
            Return SELECTVAL_None
        Else
            Return n
        End If
    End Function

    ''' <summary>
    ''' Nothing for a Date is its default value, so callers see Date.MinValue for a null column.
    ''' </summary>
    Public Function CMN_DBNull2ZeroDt(d As Object) As Date
        If IsDBNull(d) Then
            Return Nothing
        Else
            Return d
        End If
    End Function

    Public Function CMN_GetRecordCountMessage(Count As Long) As String
        Return Count.ToString & " 件のレコード"
    End Function

    ''' <summary>
    ''' Grows a substring from the chosen end until IsNumeric fails, then returns the last piece
    ''' that passed. For example, FromRight on "sC05" accepts "5" and "05", rejects "C05", and
    ''' returns 5.
    ''' </summary>
    Public Function CMN_GetNumericValueFromString(ST As String, LR As 文字列切り出し) As Long
        Dim Len As Long     '柔軟性をもたせる為数字のままでいきます。
        Dim Pos As Long
        Dim Rst As String

        Select Case LR
            Case 文字列切り出し.FromLeft     'Select Case ブロック開始
                Len = Strings.Len(ST)    '文字列の長さを取得します。

                For Pos = 1 To Len
                    Rst = Left(ST, Pos)   '先頭から文字を取得します。
                    If IsNumeric(Rst) = False Then  '数字に変換できない場合はループを抜けます。
                        ' When Pos is 1 this is the empty string, which IsNumeric rejects, giving
                        ' -1.
                        Rst = Left(ST, Pos - 1)  '先頭から文字を取得します。
                        If IsNumeric(Rst) = True Then     '文字が'数字なら返します。
                            CMN_GetNumericValueFromString = Rst       '文字列を返します。
                            Exit Function
                        Else
                            CMN_GetNumericValueFromString = -1
                            Exit Function
                        End If
                    End If
                Next Pos


            Case 文字列切り出し.FromRight
                Len = Strings.Len(ST)    '文字列の長さを取得します。

                For Pos = 1 To Len   '文字列の長さぶん検査します。
                    '末尾から文字を取得します。
                    Rst = Right(ST, Pos)

                    '数字に変換できない場合はループを抜けます。
                    If IsNumeric(Rst) = False Then
                        '末尾から文字を取得します。
                        Rst = Right(ST, Pos - 1)
                        If IsNumeric(Rst) = True Then     '文字が'数字なら返します。
                            CMN_GetNumericValueFromString = Rst       '文字列を返します。 
                            Exit Function
                        Else
                            CMN_GetNumericValueFromString = -1
                            Exit Function
                        End If
                    End If
                Next Pos


            Case Else

        End Select
        ' Reached for an empty ST, an LR that is neither value, or a string that is numeric
        ' throughout, because the loop then ends without exiting.
        CMN_GetNumericValueFromString = -1

    End Function

    ''' <summary>
    ''' A status not listed returns Nothing; 準備中 is shown as 未点検 rather than its member name.
    ''' </summary>
    Public Function CMN_GetStatusName(status As enmステータス) As String
        Select Case status
            Case enmステータス.全件
                Return "<全件>"
            Case enmステータス.選択してください
                Return "(選択してください)"
            Case enmステータス.設定なし
                Return "<設定なし>"
            Case enmステータス.待機中
                Return "待機中"
            Case enmステータス.準備中        '2008/05/05 追加
                Return "未点検"
            Case enmステータス.定期点検中
                Return "定期点検中"
            Case enmステータス.使用中
                Return "使用中"
            Case enmステータス.修理中
                Return "修理中"
            Case enmステータス.廃棄済
                Return "廃棄済"
            Case enmステータス.貸出中
                Return "貸出中"
            Case enmステータス.借用中
                Return "借用中"
            Case enmステータス.メーカー修理中
                Return "メーカー修理中"
        End Select
    End Function

    ''' <summary>
    ''' Shows FC_SelRepairResult modally and returns its SelectedValue only when the dialog closes
    ''' with OK, or -1 otherwise. The form is disposed after the value is read, and the wait cursor
    ''' is then restored.
    ''' </summary>
    Public Function CMN_SelRepairResult() As Integer
        Dim DialogExitState As Windows.Forms.DialogResult

        Cursor.Current = Cursors.WaitCursor

        Dim FC_Master As New FC_SelRepairResult

        '処理後の状態選択フォームを開く
        '-------------------------------------------------
        With FC_Master
            DialogExitState = .ShowDialog()
            If DialogExitState = DialogResult.OK Then
                CMN_SelRepairResult = .SelectedValue
            Else    'キャンセル
                CMN_SelRepairResult = -1
            End If
            .Dispose()
        End With
        'マウスカーソルアイコン元に戻す
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Count 3 with Master "X" gives "X 3 件 より選択できます".
    ''' </summary>
    Public Function CMN_GetRowItemCountMessage(Count As Long, Master As String) As String
        Return Master & " " & Count.ToString & " 件 より選択できます"
    End Function

End Module
