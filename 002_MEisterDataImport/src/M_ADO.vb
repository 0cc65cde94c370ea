' Resolves names and codes read from an import file against the SQL Server master tables and
' returns DataTables that tell the caller which entries already exist and which would need new
' codes. ADO_ConnectDB builds and opens the shared GdbCONN connection from DBInfo, and ADO_CloseDB
' closes and releases it. Every lookup function runs its SELECTs through that same connection,
' loops its input table in order and fills a fresh output table. Except for the equipment lookup,
' a 新規 or 未登録 flag in the output marks entries with no match. ADO_GetDT_NewModel reads maker codes
' from a table with the layout ADO_GetDT_NewMaker returns, so the maker result is needed first.
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports C1.Win
Imports C1.Win.C1FlexGrid

Partial Module M_ADO

#Region "Connect DB Functions"

    ''' <summary>
    ''' Function for connecting database
    ''' </summary>
    Public Function ADO_ConnectDB() As Integer
        ' Returns 0 when the connection opened and -1 after logging any failure, so callers test
        ' the integer instead of catching exceptions. In both known modes GdbCONN is replaced with
        ' a new connection on each call.
        Try
            With DBInfo
                ' The authorization mode picks the connection string. SQL mode passes the stored
                ' server, database, user id and password. Windows mode asks for a trusted
                ' connection under the process's Windows account. Any other mode leaves GdbCONN as
                ' it was before the Open below.
                Select Case DBInfo.AuthorizationMode
                    Case AuthoMode.SQLAuthorize
                        GdbCONN = New SqlConnection("server=" + .Server + ";Initial Catalog=" + .DataBase + ";User Id=" + .UID + ";Password=" + .PWD + ";")
                    Case AuthoMode.WindowsAuthorize
                        GdbCONN = New SqlConnection("SERVER=" + .Server + ";DATABASE=" + .DataBase + ";UID=" + Environment.UserName + ";APP=MicrosoftR WindowsR Operating System;Trusted_Connection=Yes;")
                    Case Else
                End Select
            End With
            ' Open is what actually contacts the server, so a wrong server name or wrong
            ' credentials surface here as a SqlException and the function returns -1.
            GdbCONN.Open()
            Return 0
        Catch ex As SqlException
            ' Inside a Catch block the Visual Basic Err object carries the caught exception's
            ' number and message. The log entry therefore records the method name, those two
            ' values and the stack trace.
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Function for closing database
    ''' </summary>
    Public Function ADO_CloseDB() As Integer
        ' Returns 0 or -1 like ADO_ConnectDB. If GdbCONN is already Nothing, Close throws, the
        ' failure is logged and -1 is returned, so a second call in a row gives -1.
        Try
            GdbCONN.Close()
            ' Clearing the shared reference after Close means later code sees Nothing rather than
            ' a closed connection, and ADO_ConnectDB builds a new one.
            GdbCONN = Nothing
            Return 0
        Catch ex As SqlException
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return -1
        Finally
        End Try
    End Function


#End Region

#Region "ADO Functions - Get New Master"

    ''' <summary>
    ''' Function for returning DataTable of New Equipment after comparing and reading format text file 
    ''' </summary>
    Public Function ADO_GetDT_NewEquipment(ByVal EquipNoTable As DataTable) As DataTable
        ' Builds one output row per input 管理No by reading that equipment from QM_Equips, keeping
        ' the input order and row count. Any failure ends in the catch, which shows the message
        ' and returns Nothing instead of a partial table. This includes a 管理No with no match in
        ' QM_Equips.
        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim ManageNo As String
            Dim ParentManageNo As String
            Dim SPDItemCode As String
            Dim HospitalAssetNo As String
            Dim EquipmentName As String
            Dim ImagePath As String

            Dim CategoryCode As String
            Dim CategoryName As String
            Dim SubCategoryCode1 As String
            Dim SubCategoryName1 As String
            Dim SubCategoryCode2 As String
            Dim SubCategoryName2 As String
            Dim ModelCode As Integer
            Dim ModelName As String
            Dim ModelNoInModel As Integer
            Dim SerialNo As String

            Dim SupplierCode As Integer
            Dim SupplierName As String
            Dim SupplierKanaName As String
            Dim MakerCode As Integer
            Dim MakerName As String
            Dim KanaMakerName As String
            Dim SectionCode As Integer
            Dim SectionName As String
            Dim StatusCode As Integer
            Dim StatusName As String

            Dim NewEquipTable As DataTable
            Dim NewEquipRow As DataRow

            ' The output columns follow the import format, not the QM_Equips column names. For
            ' example, the input and output key is 管理No while the database column is 管理コード.
            NewEquipTable = New DataTable
            NewEquipTable.Columns.Add("管理No", GetType(String))
            NewEquipTable.Columns.Add("親管理No", GetType(String))
            NewEquipTable.Columns.Add("SPD商品コード", GetType(String))
            NewEquipTable.Columns.Add("院内備品No", GetType(String))
            NewEquipTable.Columns.Add("機器名称", GetType(String))
            NewEquipTable.Columns.Add("機器画像パス", GetType(String))
            NewEquipTable.Columns.Add("カテゴリコード", GetType(String))
            NewEquipTable.Columns.Add("カテゴリ名", GetType(String))
            NewEquipTable.Columns.Add("サブカテゴリコード1", GetType(String))
            NewEquipTable.Columns.Add("サブカテゴリ名1", GetType(String))
            NewEquipTable.Columns.Add("サブカテゴリコード2", GetType(String))
            NewEquipTable.Columns.Add("サブカテゴリ名2", GetType(String))
            NewEquipTable.Columns.Add("型式コード", GetType(Integer))
            NewEquipTable.Columns.Add("型式名", GetType(String))
            NewEquipTable.Columns.Add("型式内連番", GetType(String))
            NewEquipTable.Columns.Add("製造番号", GetType(String))
            NewEquipTable.Columns.Add("仕入先コード", GetType(Integer))
            NewEquipTable.Columns.Add("仕入先名", GetType(String))
            NewEquipTable.Columns.Add("仕入先カナ名", GetType(String))
            NewEquipTable.Columns.Add("メーカコード", GetType(Integer))
            NewEquipTable.Columns.Add("メーカ名", GetType(String))
            NewEquipTable.Columns.Add("カナメーカ名", GetType(String))
            NewEquipTable.Columns.Add("管理部署コード", GetType(Integer))
            NewEquipTable.Columns.Add("管理部署名", GetType(String))
            NewEquipTable.Columns.Add("ステータスコード", GetType(Integer))
            NewEquipTable.Columns.Add("ステータス名", GetType(String))


            ' An empty EquipNoTable skips the loop and returns the empty table with all its
            ' columns defined.
            For i As Integer = 0 To EquipNoTable.Rows.Count - 1
                NewEquipRow = NewEquipTable.NewRow()

                ''機器のマスターを読み込み
                SQL = "SELECT 管理コード, 親管理コード, SPD商品コード, 院内備品No, 機器名称, 機器画像パス, "
                SQL += "カテゴリコード, カテゴリ名, サブカテゴリコード1, サブカテゴリ名1, サブカテゴリコード2, サブカテゴリ名2, "
                SQL += "型式コード, 型式名, 型式内連番, 製造番号, 仕入先コード, 仕入先名, 仕入先カナ名, メーカコード, メーカ名, カナメーカ名, "
                SQL += "管理部署コード, 管理部署名, "
                ' Status is not read from QM_Equips. The query itself gives every row the constant
                ' code 0 and the literal name '待機中', so the later casts of these two columns
                ' cannot meet DBNull.
                SQL += "0 AS ステータスコード, '待機中' AS ステータス名 "
                SQL += "FROM QM_Equips WHERE 管理コード = @ManageNo"


                ' A new adapter and DataTable are made for each row, so DT only ever holds the
                ' current equipment. Fill opens GdbCONN for the query if it is closed and closes
                ' it again afterwards. If it is already open, Fill leaves it open.
                Adapter = New SqlDataAdapter(SQL, GdbCONN)
                Adapter.SelectCommand.Parameters.AddWithValue("@ManageNo", EquipNoTable.Rows(i)("管理No").ToString())
                DT = New DataTable
                Adapter.Fill(DT)

                ' Only the first matching row is used. If no row matches, Rows(0) throws and the
                ' catch returns Nothing.
                ManageNo = CType(DT.Rows(0)("管理コード"), String)
                ' Columns passed through CMN_DBNull2ZeroStr may be NULL in the database. The
                ' columns read with CType are treated as required, and a NULL in one of them makes
                ' the cast throw, which also ends in the catch.
                ParentManageNo = CMN_DBNull2ZeroStr(DT.Rows(0)("親管理コード"))
                SPDItemCode = CMN_DBNull2ZeroStr(DT.Rows(0)("SPD商品コード"))
                HospitalAssetNo = CMN_DBNull2ZeroStr(DT.Rows(0)("院内備品No"))
                EquipmentName = CType(DT.Rows(0)("機器名称"), String)
                ImagePath = CMN_DBNull2ZeroStr(DT.Rows(0)("機器画像パス"))

                CategoryCode = CType(DT.Rows(0)("カテゴリコード"), String)
                CategoryName = CType(DT.Rows(0)("カテゴリ名"), String)
                SubCategoryCode1 = CType(DT.Rows(0)("サブカテゴリコード1"), String)
                SubCategoryName1 = CType(DT.Rows(0)("サブカテゴリ名1"), String)
                SubCategoryCode2 = CMN_DBNull2ZeroStr(DT.Rows(0)("サブカテゴリコード2"))
                SubCategoryName2 = CMN_DBNull2ZeroStr(DT.Rows(0)("サブカテゴリ名2"))

                ' 型式コード, 仕入先コード, メーカコード and 管理部署コード are read as Integer to match the Integer
                ' columns of the output table.
                ModelCode = CType(DT.Rows(0)("型式コード"), Integer)
                ModelName = CType(DT.Rows(0)("型式名"), String)
                ModelNoInModel = CType(DT.Rows(0)("型式内連番"), Integer)
                SerialNo = CMN_DBNull2ZeroStr(DT.Rows(0)("製造番号"))

                SupplierCode = CType(DT.Rows(0)("仕入先コード"), Integer)
                SupplierName = CType(DT.Rows(0)("仕入先名"), String)
                SupplierKanaName = CMN_DBNull2ZeroStr(DT.Rows(0)("仕入先カナ名"))
                MakerCode = CType(DT.Rows(0)("メーカコード"), Integer)
                MakerName = CType(DT.Rows(0)("メーカ名"), String)
                KanaMakerName = CMN_DBNull2ZeroStr(DT.Rows(0)("カナメーカ名"))
                SectionCode = CType(DT.Rows(0)("管理部署コード"), Integer)
                SectionName = CType(DT.Rows(0)("管理部署名"), String)
                StatusCode = CType(DT.Rows(0)("ステータスコード"), Integer)
                StatusName = CType(DT.Rows(0)("ステータス名"), String)

                NewEquipRow("管理No") = ManageNo
                NewEquipRow("親管理No") = ParentManageNo
                NewEquipRow("SPD商品コード") = SPDItemCode
                NewEquipRow("院内備品No") = HospitalAssetNo
                NewEquipRow("機器名称") = EquipmentName
                NewEquipRow("機器画像パス") = ImagePath
                NewEquipRow("カテゴリコード") = CategoryCode
                NewEquipRow("カテゴリ名") = CategoryName
                NewEquipRow("サブカテゴリコード1") = SubCategoryCode1
                NewEquipRow("サブカテゴリ名1") = SubCategoryName1
                NewEquipRow("サブカテゴリコード2") = SubCategoryCode2
                NewEquipRow("サブカテゴリ名2") = SubCategoryName2
                NewEquipRow("型式コード") = ModelCode
                NewEquipRow("型式名") = ModelName
                ' 型式内連番 is read as Integer but the output column is String, so the DataRow stores
                ' its text form; for example, 3 becomes "3".
                NewEquipRow("型式内連番") = ModelNoInModel
                NewEquipRow("製造番号") = SerialNo
                NewEquipRow("仕入先コード") = SupplierCode
                NewEquipRow("仕入先名") = SupplierName
                NewEquipRow("仕入先カナ名") = SupplierKanaName
                NewEquipRow("メーカコード") = MakerCode
                NewEquipRow("メーカ名") = MakerName
                NewEquipRow("カナメーカ名") = KanaMakerName
                NewEquipRow("管理部署コード") = SectionCode
                NewEquipRow("管理部署名") = SectionName
                NewEquipRow("ステータスコード") = StatusCode
                NewEquipRow("ステータス名") = StatusName

                ' NewRow only creates a detached row with the table's columns; Rows.Add is what
                ' puts it in the table.
                NewEquipTable.Rows.Add(NewEquipRow)
            Next
            ADO_GetDT_NewEquipment = NewEquipTable
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewEquipment = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Function for returning DataTable of New User after import format 
    ''' </summary>
    Public Function ADO_GetDT_NewUser(ByVal UserNameTable As DataTable, ByVal RentUser As Boolean) As DataTable
        ' Matches each input person's name against M_User by exact UserName and returns the user
        ' code, display name and an 未登録 flag. No new codes are proposed here; every row without a
        ' matched user gets the code -2.
        Dim UserCode As Long = 0

        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim TargetName As String
            Dim UserName As String

            Dim NewUserTable As DataTable
            Dim NewUserRow As DataRow

            NewUserTable = New DataTable
            NewUserTable.Columns.Add("ユーザコード", GetType(Long))
            NewUserTable.Columns.Add("ユーザ名", GetType(String))
            NewUserTable.Columns.Add("未登録", GetType(Boolean))

            For i As Integer = 0 To UserNameTable.Rows.Count - 1
                NewUserRow = NewUserTable.NewRow()
                ' RentUser selects which input column is read: 貸出担当者名 when True and 返却担当者名 when
                ' False. The same column is used for every row of one call.
                If RentUser = True Then
                    TargetName = "貸出担当者名"
                Else
                    TargetName = "返却担当者名"
                End If

                ' A blank name gets code -2, the display name "不明 *" and 未登録 False, so it is not
                ' reported as unregistered.
                If CMN_DBNull2ZeroStr(UserNameTable.Rows(i)(TargetName)) = "" Then
                    NewUserRow("ユーザコード") = -2
                    NewUserRow("ユーザ名") = "不明 *"
                    NewUserRow("未登録") = False
                Else
                    SQL = "SELECT UserCode, UserName FROM M_User WHERE UserName = @UserName"
                    Adapter = New SqlDataAdapter(SQL, GdbCONN)
                    Adapter.SelectCommand.Parameters.AddWithValue("@UserName", UserNameTable.Rows(i)(TargetName).ToString())
                    DT = New DataTable
                    Adapter.Fill(DT)

                    ' When several M_User rows share the name, the first returned row supplies the
                    ' code and name.
                    If DT.Rows.Count > 0 Then
                        UserCode = CType(DT.Rows(0)("UserCode"), Long)
                        UserName = CType(DT.Rows(0)("UserName"), String)
                        NewUserRow("ユーザコード") = UserCode
                        NewUserRow("ユーザ名") = UserName
                        NewUserRow("未登録") = False
                    Else
                        ' An unmatched name keeps its spelling from the input and is flagged 未登録
                        ' True. This lets the caller tell it apart from a blank name, which also
                        ' has code -2 but is flagged False.
                        NewUserRow("ユーザコード") = -2
                        NewUserRow("ユーザ名") = UserNameTable.Rows(i)(TargetName)
                        NewUserRow("未登録") = True
                    End If
                End If
                ' Every input row, a blank name included, adds one output row, so the output
                ' rows match the input rows.
                NewUserTable.Rows.Add(NewUserRow)

            Next
            ADO_GetDT_NewUser = NewUserTable
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewUser = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Function for returning DataTable of New Disease after import format 
    ''' </summary>
    Public Function ADO_GetDT_NewDisease(ByVal DiseaseNameTable As DataTable) As DataTable
        ' Resolves each 感染症名 in the input against M_Disease by exact DiseaseName. Known names keep
        ' their existing code, and unknown names get a proposed new code flagged 新規 True.
        Dim DiseaseCode As Long = 0

        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim DiseaseName As String

            Dim NewDiseaseTable As DataTable
            Dim NewDiseaseRow As DataRow

            Dim NewDiseaseCount As Long = 0

            NewDiseaseTable = New DataTable
            NewDiseaseTable.Columns.Add("感染症コード", GetType(Long))
            NewDiseaseTable.Columns.Add("感染症名", GetType(String))
            NewDiseaseTable.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To DiseaseNameTable.Rows.Count - 1
                NewDiseaseRow = NewDiseaseTable.NewRow()
                ' Blank names are skipped entirely, unlike in the maker, supplier and user
                ' lookups. The output can therefore have fewer rows than the input, and its rows
                ' need not line up with input rows by index.
                If CMN_DBNull2ZeroStr(DiseaseNameTable.Rows(i)("感染症名")) <> "" Then
                    SQL = "SELECT DiseaseCode, DiseaseName FROM M_Disease WHERE DiseaseName = @DiseaseName"
                    Adapter = New SqlDataAdapter(SQL, GdbCONN)
                    Adapter.SelectCommand.Parameters.AddWithValue("@DiseaseName", DiseaseNameTable.Rows(i)("感染症名").ToString())
                    DT = New DataTable
                    Adapter.Fill(DT)

                    If DT.Rows.Count > 0 Then
                        DiseaseCode = CType(DT.Rows(0)("DiseaseCode"), Long)
                        DiseaseName = CType(DT.Rows(0)("DiseaseName"), String)
                        NewDiseaseRow("感染症コード") = DiseaseCode
                        NewDiseaseRow("感染症名") = DiseaseName
                        NewDiseaseRow("新規") = False
                    Else
                        ' A new code is ADO_GetNewKey's value plus the number of new diseases
                        ' already proposed in this call, so several unknown names get distinct
                        ' codes before anything is inserted. If ADO_GetNewKey returns 40
                        ' throughout, the first unknown name gets 40, the second 41 and the third
                        ' 42. This holds only while ADO_GetNewKey keeps returning the same value
                        ' during the loop.
                        NewDiseaseRow("感染症コード") = ADO_GetNewKey(enmMasterName.M_Disease) + NewDiseaseCount
                        NewDiseaseRow("感染症名") = DiseaseNameTable.Rows(i)("感染症名")
                        NewDiseaseRow("新規") = True
                        ' Names are checked only against M_Disease, not against rows already added
                        ' here, so an unknown name that appears twice in the input receives two
                        ' different proposed codes.
                        NewDiseaseCount += 1
                    End If
                    NewDiseaseTable.Rows.Add(NewDiseaseRow)
                End If
            Next
            ADO_GetDT_NewDisease = NewDiseaseTable
        Catch ex As Exception
            ' On any failure, such as a lost connection, the message is shown and Nothing is
            ' returned, so callers must check for Nothing before using the result.
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewDisease = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Function for returning DataTable of New Maker after reading and comparing format text
    ''' </summary>
    Public Function ADO_GetDT_NewMaker(ByVal MakerNameTable As DataTable) As DataTable
        ' Resolves each input メーカ名 against M_Maker by exact MakerName and returns one row per
        ' input row, in input order, with columns メーカコード, メーカ名 and 新規. ADO_GetDT_NewModel reads
        ' this same layout from the table it receives as MakerTable.
        Dim MakerCode As Long = 0

        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim MakerName As String

            Dim NewMakerTable As DataTable
            Dim NewMakerRow As DataRow

            Dim NewMakerCount As Long = 0

            NewMakerTable = New DataTable
            NewMakerTable.Columns.Add("メーカコード", GetType(Long))
            NewMakerTable.Columns.Add("メーカ名", GetType(String))
            NewMakerTable.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To MakerNameTable.Rows.Count - 1
                NewMakerRow = NewMakerTable.NewRow()
                ' A blank maker name maps to maker code 1 and is never flagged new. Its display
                ' name is what ADO_GetNameByKey returns for code 1, with " *" appended.
                If CMN_DBNull2ZeroStr(MakerNameTable.Rows(i)("メーカ名")) = "" Then
                    NewMakerRow("メーカコード") = 1
                    NewMakerRow("メーカ名") = ADO_GetNameByKey(enmMasterName.M_Maker, 1) + " *"
                    NewMakerRow("新規") = False
                Else
                    SQL = "SELECT MakerCode, MakerName FROM M_Maker WHERE MakerName = @MakerName"
                    Adapter = New SqlDataAdapter(SQL, GdbCONN)
                    Adapter.SelectCommand.Parameters.AddWithValue("@MakerName", MakerNameTable.Rows(i)("メーカ名").ToString())
                    DT = New DataTable
                    Adapter.Fill(DT)

                    If DT.Rows.Count > 0 Then
                        MakerCode = CType(DT.Rows(0)("MakerCode"), Long)
                        MakerName = CType(DT.Rows(0)("MakerName"), String)
                        NewMakerRow("メーカコード") = MakerCode
                        NewMakerRow("メーカ名") = MakerName
                        NewMakerRow("新規") = False
                    Else
                        ' Proposed codes are offset by NewMakerCount, as in the disease lookup.
                        ' With ADO_GetNewKey returning 12, three unknown makers become 12, 13 and
                        ' 14, and known makers between them leave the count unchanged.
                        NewMakerRow("メーカコード") = ADO_GetNewKey(enmMasterName.M_Maker) + NewMakerCount
                        NewMakerRow("メーカ名") = MakerNameTable.Rows(i)("メーカ名")
                        NewMakerRow("新規") = True
                        NewMakerCount += 1
                    End If
                End If
                ' The row is added on every path, blank names included, so output row i
                ' corresponds to input row i.
                NewMakerTable.Rows.Add(NewMakerRow)
            Next
            ADO_GetDT_NewMaker = NewMakerTable
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewMaker = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Function for returning DataTable of New Model after comparing and reading format text 
    ''' </summary>
    Public Function ADO_GetDT_NewModel(ByVal ModelNameTable As DataTable, ByVal MakerTable As DataTable) As DataTable
        ' Resolves each input row's maker and 型式 pair to a model code and returns one row per
        ' input row. The maker code is 1 for a blank maker and otherwise comes from MakerTable,
        ' which can hold makers that are still only proposed. 新規 in the result ends up saying
        ' whether the model, not the maker, was found.
        Dim ModelCode As Long = 0

        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim MakerCode As Long
            Dim MakerName As String
            Dim ModelName As String

            Dim NewModelTable As DataTable
            Dim NewModelRow As DataRow

            Dim NewModelCount As Long = 0

            NewModelTable = New DataTable
            NewModelTable.Columns.Add("メーカコード", GetType(Long))
            NewModelTable.Columns.Add("メーカ名", GetType(String))
            NewModelTable.Columns.Add("型式コード", GetType(Long))
            NewModelTable.Columns.Add("型式名", GetType(String))
            NewModelTable.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To ModelNameTable.Rows.Count - 1
                NewModelRow = NewModelTable.NewRow()
                ' A blank maker ties the row to maker code 1, shown with that maker's name plus "
                ' *".
                If CMN_DBNull2ZeroStr(ModelNameTable.Rows(i)("メーカ名")) = "" Then
                    NewModelRow("メーカコード") = 1
                    NewModelRow("メーカ名") = ADO_GetNameByKey(enmMasterName.M_Maker, 1) + " *"
                    NewModelRow("新規") = False

                    ' With neither maker nor model given, the code comes from GetUnnamedModelCode
                    ' for maker 1 and the display name is "- *". This path leaves 新規 False and
                    ' does not touch NewModelCount.
                    If CMN_DBNull2ZeroStr(ModelNameTable.Rows(i)("型式")) = "" Then
                        'NULL値の場合は登録済みの'不明'型式レコードのコードを参照するか、そのレコードが存在しない場合は新規コードを登録する。
                        NewModelRow("型式コード") = GetUnnamedModelCode(CType(NewModelRow("メーカコード"), Integer))
                        NewModelRow("型式名") = "- *"
                        NewModelRow("新規") = False
                    Else
                        ' With a blank maker but a named model, only M_Model rows of maker 1 are
                        ' searched, so the same model name under another maker does not match.
                        SQL = "SELECT MakerCode, ModelCode, Model FROM M_Model WHERE MakerCode = 1 AND Model = @Model"
                        Adapter = New SqlDataAdapter(SQL, GdbCONN)
                        Adapter.SelectCommand.Parameters.AddWithValue("@Model", ModelNameTable.Rows(i)("型式").ToString())
                        DT = New DataTable
                        Adapter.Fill(DT)

                        If DT.Rows.Count > 0 Then
                            ModelCode = CType(DT.Rows(0)("ModelCode"), Long)
                            ModelName = CType(DT.Rows(0)("Model"), String)
                            NewModelRow("型式コード") = ModelCode
                            NewModelRow("型式名") = ModelName
                            NewModelRow("新規") = False
                        Else
                            ' NewModelCount is shared by the three places that propose a new model
                            ' code, so proposals stay consecutive across them. If ADO_GetNewKey
                            ' returns 200, an unknown named model proposes 200, and a later maker
                            ' without a '-' model proposes 201.
                            NewModelRow("型式コード") = ADO_GetNewKey(enmMasterName.M_Model) + NewModelCount
                            NewModelRow("型式名") = ModelNameTable.Rows(i)("型式")
                            NewModelRow("新規") = True
                            NewModelCount += 1
                        End If
                    End If
                Else
                    MakerName = CType(ModelNameTable.Rows(i)("メーカ名"), String)
                    ' The maker name is quoted into a DataView row filter, so each single quote is
                    ' doubled to keep the filter expression valid; A'B becomes A''B.
                    Dim viewMaker As New DataView(MakerTable, "メーカ名 = '" & MakerName.Replace("'", "''") & "'", "メーカコード ASC", DataViewRowState.CurrentRows)
                    Dim TempMakerTable As DataTable
                    Dim fldMaker As String() = {"メーカコード", "メーカ名", "新規"}
                    ' ToTable with distinct True collapses identical rows, and the view is sorted
                    ' by メーカコード ascending, so Rows(0) holds the lowest code for the name. If an
                    ' unknown maker appeared twice in the maker input with proposed codes 12 and
                    ' 13, every model row for it uses 12. A name missing from MakerTable makes
                    ' Rows(0) throw, and the whole call returns Nothing.
                    TempMakerTable = viewMaker.ToTable("", True, fldMaker)

                    MakerCode = CType(TempMakerTable.Rows(0)("メーカコード"), Long)
                    Dim NewMakerFlag As Boolean = CType(TempMakerTable.Rows(0)("新規"), Boolean)
                    NewModelRow("メーカコード") = MakerCode
                    NewModelRow("メーカ名") = MakerName
                    NewModelRow("新規") = NewMakerFlag

                    ModelName = CMN_DBNull2ZeroStr(ModelNameTable.Rows(i)("型式"))

                    ' An empty model under a named maker is stored under the literal model name
                    ' '-'. The maker's existing '-' model is reused if there is one; otherwise a
                    ' new code is proposed with the name "-".
                    If ModelName = "" Then
                        ' MakerCode is a Long, so concatenating it puts a plain numeric literal
                        ' into the query text.
                        SQL = "SELECT ModelCode, Model FROM M_Model WHERE MakerCode = " & MakerCode.ToString & " AND Model = '-'"
                        Adapter = New SqlDataAdapter(SQL, GdbCONN)
                        DT = New DataTable
                        Adapter.Fill(DT)

                        If DT.Rows.Count > 0 Then
                            ModelCode = CType(DT.Rows(0)("ModelCode"), Long)
                            ModelName = CType(DT.Rows(0)("Model"), String)
                            NewModelRow("型式コード") = ModelCode
                            NewModelRow("型式名") = ModelName
                            NewModelRow("新規") = False
                        Else
                            NewModelRow("型式コード") = ADO_GetNewKey(enmMasterName.M_Model) + NewModelCount
                            NewModelRow("型式名") = "-"
                            NewModelRow("新規") = True
                            NewModelCount += 1
                        End If
                    Else
                        ' Works like the blank-model case but matches the given name, again
                        ' searching only rows of this maker.
                        SQL = "SELECT ModelCode, Model FROM M_Model WHERE MakerCode = " & MakerCode.ToString & " AND Model = @Model"
                        Adapter = New SqlDataAdapter(SQL, GdbCONN)
                        Adapter.SelectCommand.Parameters.AddWithValue("@Model", ModelName)
                        DT = New DataTable
                        Adapter.Fill(DT)

                        If DT.Rows.Count > 0 Then
                            ModelCode = CType(DT.Rows(0)("ModelCode"), Long)
                            ModelName = CType(DT.Rows(0)("Model"), String)
                            NewModelRow("型式コード") = ModelCode
                            NewModelRow("型式名") = ModelName
                            NewModelRow("新規") = False
                        Else
                            NewModelRow("型式コード") = ADO_GetNewKey(enmMasterName.M_Model) + NewModelCount
                            NewModelRow("型式名") = ModelName
                            NewModelRow("新規") = True
                            NewModelCount += 1
                        End If
                    End If
                End If
                ' Every branch reaches this Add, so output row i matches input row i.
                NewModelTable.Rows.Add(NewModelRow)
            Next
            ADO_GetDT_NewModel = NewModelTable
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewModel = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Function for returning DataTable of New Supplier after comparing and reading format text
    ''' </summary>
    Public Function ADO_GetDT_NewSupplier(ByVal SupplierTable As DataTable) As DataTable
        ' Resolves each input 業者名 against M_Supplier by exact SupplierName, with the same rules as
        ' the maker lookup. A blank name maps to code 1 with the name ADO_GetNameByKey gives for
        ' it plus " *". Known names keep their code, and unknown names get consecutive proposed
        ' codes flagged 新規.
        Dim SupplierCode As Long = 0

        Try
            Dim SQL As String
            Dim Adapter As SqlDataAdapter
            Dim DT As DataTable

            Dim SupplierName As String

            Dim NewSupplierTable As DataTable
            Dim NewSupplierRow As DataRow

            Dim NewSupplierCount As Long = 0

            NewSupplierTable = New DataTable
            NewSupplierTable.Columns.Add("業者コード", GetType(Long))
            NewSupplierTable.Columns.Add("業者名", GetType(String))
            NewSupplierTable.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To SupplierTable.Rows.Count - 1
                NewSupplierRow = NewSupplierTable.NewRow()
                If CMN_DBNull2ZeroStr(SupplierTable.Rows(i)("業者名")) = "" Then
                    NewSupplierRow("業者コード") = 1
                    NewSupplierRow("業者名") = ADO_GetNameByKey(enmMasterName.M_Supplier, 1) + " *"
                    NewSupplierRow("新規") = False
                Else
                    SQL = "SELECT SupplierCode, SupplierName FROM M_Supplier WHERE SupplierName = @SupplierName"
                    Adapter = New SqlDataAdapter(SQL, GdbCONN)
                    Adapter.SelectCommand.Parameters.AddWithValue("@SupplierName", SupplierTable.Rows(i)("業者名").ToString())
                    DT = New DataTable
                    Adapter.Fill(DT)

                    If DT.Rows.Count > 0 Then
                        SupplierCode = CType(DT.Rows(0)("SupplierCode"), Long)
                        SupplierName = CType(DT.Rows(0)("SupplierName"), String)
                        NewSupplierRow("業者コード") = SupplierCode
                        NewSupplierRow("業者名") = SupplierName
                        NewSupplierRow("新規") = False
                    Else
                        ' As with makers, if ADO_GetNewKey returns 7, unknown suppliers become 7,
                        ' 8 and 9 in input order.
                        NewSupplierRow("業者コード") = ADO_GetNewKey(enmMasterName.M_Supplier) + NewSupplierCount
                        NewSupplierRow("業者名") = SupplierTable.Rows(i)("業者名")
                        NewSupplierRow("新規") = True
                        NewSupplierCount += 1
                    End If
                End If
                ' One output row is added per input row on every path, so output rows stay aligned
                ' with input rows.
                NewSupplierTable.Rows.Add(NewSupplierRow)
            Next
            ADO_GetDT_NewSupplier = NewSupplierTable
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ADO_GetDT_NewSupplier = Nothing
        End Try
    End Function

#End Region

End Module
