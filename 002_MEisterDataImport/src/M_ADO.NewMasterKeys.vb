' Builds preview tables for a data import by matching incoming post, category, subcategory and
' catalog names against the master tables over the shared connection GdbCONN. Each name that is
' found keeps its database code, and each unknown name gets a proposed new code, flagged in a 新規
' column. Nothing is written, so the proposed codes come from the current database state plus a
' running offset or a search start kept by the caller between rows. ADO_GetNewKey gives numeric
' codes, ADO_GetNewKey_String searches letter-plus-number category codes, and
' GetUnusedSubcategoryCodes builds a list of free subcategory codes. Failures show a message box
' and return Nothing, 0, an empty string, a placeholder name or False.
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports MEisterDataImport.M_Common
Imports MEisterDataImport.M_Definition

Partial Module M_ADO

#Region "新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)"

    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)
    ''' </summary>
    ''' <param name="PostNameTable">読込データの部署名称テーブル</param>
    ''' <param name="forRent">True:貸出先部署、False:管理部署を対象とする(設備、貸出データ取り込み時に使用)</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetDT_NewPost(PostNameTable As System.Data.DataTable, forRent As Boolean) As DataTable

        Dim SQLstring As String
        Dim SDA As SqlDataAdapter
        Dim DT As System.Data.DataTable
        Dim PostCd As Long
        Dim PostNm As String
        Dim Post As DataTable
        Dim drI As DataRow

        ' Counts the unknown names already given a code in this call, so each new post gets the
        ' next number after the previous one.
        Dim NewCdInc As Long = 0
        Dim PostNameColumn As String

        ' The same input table can carry both the managing post and the lending post, and forRent
        ' picks which column is read.
        If forRent Then
            PostNameColumn = "貸出先部署名"
        Else
            PostNameColumn = "管理部署名"
        End If

        Try
            '結果表のイメージを作成
            Post = New DataTable
            Post.Columns.Add("部署コード", GetType(Long))
            Post.Columns.Add("部署名", GetType(String))
            Post.Columns.Add("新規", GetType(Boolean))

            ' Output rows match the input rows one for one and in the same order, so callers can
            ' pair them by index.
            For i As Integer = 0 To PostNameTable.Rows.Count - 1

                drI = Post.NewRow

                'インポート対象データの部署名=Emptyなら、部署未設定とみなす(データ中の部署名を未設定と解釈)
                If CMN_DBNull2ZeroStr(PostNameTable.Rows(i)(PostNameColumn)) = "" Then

                    ' An empty or null post name maps to post code 1, and its display name gets "
                    ' *". If code 1 has no name, the display is just " *".
                    drI("部署コード") = 1
                    drI("部署名") = ADO_GetNameByKey(enmMasterName.M_Post, 1) + " *"
                    drI("新規") = False

                Else

                    'SQL文生成
                    SQLstring = "SELECT PostCode, PostName FROM M_Post WHERE PostName = @PostName"
                    ' Exact match on the name through a parameter, one query per input row; when
                    ' several posts share the name, the first row returned is used.
                    SDA = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
                    SDA.SelectCommand.Parameters.AddWithValue("@PostName", PostNameTable.Rows(i)(PostNameColumn).ToString)
                    DT = New System.Data.DataTable
                    SDA.Fill(DT)

                    If DT.Rows.Count > 0 Then

                        '同一の部署名がデータベース上にある場合は、データベースのコードを採用
                        PostCd = DT.Rows(0)("PostCode")
                        PostNm = DT.Rows(0)("PostName")

                        drI("部署コード") = PostCd
                        drI("部署名") = PostNm
                        drI("新規") = False

                    Else
                        '同一の部署名がデータベース上にない場合、データベース上最大部署番号+1×回数を採用

                        drI("部署コード") = (ADO_GetNewKey(enmMasterName.M_Post) + NewCdInc)
                        drI("部署名") = PostNameTable.Rows(i)(PostNameColumn)
                        drI("新規") = True

                        NewCdInc = NewCdInc + 1

                    End If

                End If

                Post.Rows.Add(drI)

            Next

            Return Post

        Catch ex As Exception
            ' Any failure, including a missing column in the input table, ends the whole call, and
            ' the caller receives Nothing instead of a partial table.
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)
    ''' </summary>
    ''' <param name="CategoryNameTable">読込データのカテゴリ名称テーブル</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetDT_NewCategory(CategoryNameTable As System.Data.DataTable) As DataTable

        Dim SQLstring As String
        Dim SDA As SqlDataAdapter
        Dim DT As System.Data.DataTable
        Dim CatCd As String
        Dim CatNm As String
        Dim Cat As DataTable
        Dim drI As DataRow

        Dim NewCdInc As Long = 0
        ' NewCdChar is passed as the number to start the search at for the letter being tried.
        Dim NewCdChar As Integer = 0
        ' Passed by reference as the letter to start at. -1 is raised to 'A' inside
        ' ADO_GetNewKey_String, and after each call it holds the letter of the code just given.
        Dim NewCdLetter As Integer = -1

        Try
            '結果表のイメージを作成
            Cat = New DataTable
            Cat.Columns.Add("カテゴリコード", GetType(String))
            Cat.Columns.Add("カテゴリ名", GetType(String))
            Cat.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To CategoryNameTable.Rows.Count - 1

                drI = Cat.NewRow

                'インポート対象データのカテゴリ名=Emptyなら、カテゴリ1に未定カテゴリコードを当てる(GWのサブカテゴリ1が未定の場合、カテゴリが未定とする)
                If CMN_DBNull2ZeroStr(CategoryNameTable.Rows(i)("カテゴリ名")) = "" Then

                    'My.Settings.DefaultCategoryCodeで、デフォルトカテゴリコードを設定
                    drI("カテゴリコード") = My.Settings.DefaultCategoryCode
                    ' The default category's own name is looked up so the preview shows it, marked
                    ' with " *" to show it was filled in and not read from the input.
                    drI("カテゴリ名") = ADO_GetNameByKey(enmMasterName.M_Category, My.Settings.DefaultCategoryCode) + " *"
                    drI("新規") = False

                Else

                    'SQL文生成
                    SQLstring = "SELECT CategoryCode, CategoryName FROM M_Category WHERE CategoryName = @CategoryName"
                    ' The match is on the name alone across M_Category, the same table the
                    ' subcategory lookups use.
                    SDA = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
                    SDA.SelectCommand.Parameters.AddWithValue("@CategoryName", CategoryNameTable.Rows(i)("カテゴリ名").ToString)
                    DT = New System.Data.DataTable
                    SDA.Fill(DT)

                    If DT.Rows.Count > 0 Then

                        '同一のカテゴリ名がデータベース上にある場合は、データベースのコードを採用
                        CatCd = DT.Rows(0)("CategoryCode")
                        CatNm = DT.Rows(0)("CategoryName")

                        drI("カテゴリコード") = CatCd
                        drI("カテゴリ名") = CatNm
                        drI("新規") = False

                    Else
                        '同一のカテゴリ名がデータベース上にない場合、データベース上最大カテゴリコード+1×回数を採用

                        drI("カテゴリコード") = ADO_GetNewKey_String(enmMasterName.M_Category, NewCdLetter, NewCdChar)
                        drI("カテゴリ名") = CategoryNameTable.Rows(i)("カテゴリ名")
                        drI("新規") = True

                        NewCdInc = NewCdInc + 1
                        ' The letter and the number read from the code just assigned, plus one,
                        ' become the start of the next call, so the next search starts past it.
                        ' Nothing is stored yet, so without this two new categories would get the
                        ' same code.
                        NewCdChar = CMN_GetNumericValueFromString(drI("カテゴリコード"), 文字列切り出し.FromRight) + 1

                    End If

                End If

                Cat.Rows.Add(drI)

            Next

            Return Cat

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(sA01～の文字コードから未使用コードを探し出して採番する)
    ''' </summary>
    ''' <param name="SubCategoryNameTable">読込データのサブカテゴリ名称テーブル</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetDT_NewSubCategory(SubCategoryNameTable As System.Data.DataTable) As DataTable

        Dim SQLstring As String
        Dim SDA As SqlDataAdapter
        Dim DT As System.Data.DataTable
        Dim CatCd As String
        Dim CatNm As String
        Dim Cat As DataTable
        Dim drI As DataRow

        Dim NewCdInc As Long = 0
        Dim NewCdChar As Integer = 0

        Try
            '結果表のイメージを作成
            Cat = New DataTable
            Cat.Columns.Add("サブカテゴリコード", GetType(String))
            Cat.Columns.Add("サブカテゴリ名", GetType(String))
            Cat.Columns.Add("新規", GetType(Boolean))
            ' GWのデータに含まれるサブカテゴリに対して、割り当て可能なサブカテゴリコードを全て抽出しておく。
            Dim UnUsedSubCategoryCd As DataTable = GetUnusedSubcategoryCodes()
            Dim dv As DataView = UnUsedSubCategoryCd.DefaultView
            ' The sort order of this view is the order in which free codes are handed out to
            ' unknown names.
            dv.Sort = "CategoryCode"

            For i As Integer = 0 To SubCategoryNameTable.Rows.Count - 1
                drI = Cat.NewRow

                'インポート対象データのサブカテゴリ=Emptyなら、カテゴリ1に未定カテゴリコードを当てる
                If CMN_DBNull2ZeroStr(SubCategoryNameTable.Rows(i)("サブカテゴリ名1")) = "" Then

                    ' The fixed code "sZZZ" stands for an undefined subcategory. It is flagged as
                    ' not new, so it is never proposed for insertion.
                    drI("サブカテゴリコード") = "sZZZ"
                    drI("サブカテゴリ名") = ADO_GetNameByKey(enmMasterName.M_Category, "sZZZ") + " *"
                    drI("新規") = False

                Else

                    'SQL文生成
                    Dim target As String = SubCategoryNameTable.Rows(i)("サブカテゴリ名1").ToString
                    ' Subcategories are looked up by name in M_Category, the same table as
                    ' categories.
                    SQLstring = "SELECT CategoryCode, CategoryName FROM M_Category WHERE CategoryName = @CategoryName"
                    SDA = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
                    SDA.SelectCommand.Parameters.AddWithValue("@CategoryName", target)
                    DT = New System.Data.DataTable
                    SDA.Fill(DT)
                    If DT.Rows.Count > 0 Then
                        '
                        ' MasterデータにGWファイルのサブカテゴリデータが含まれている場合
                        '
                        '同一のカテゴリ名がデータベース上にある場合は、データベースのコードを採用
                        CatCd = DT.Rows(0)("CategoryCode")
                        CatNm = DT.Rows(0)("CategoryName")

                        drI("サブカテゴリコード") = CatCd
                        drI("サブカテゴリ名") = CatNm
                        drI("新規") = False
                    Else
                        '
                        ' MasterデータにGWファイルのサブカテゴリデータが含まれていない場合は、新規コードを割り当てる
                        '
                        ' オーバーフローチェック
                        If NewCdChar < dv.Count Then
                            ' [sA00 ～ sZ99]の範囲に該当する場合
                            Dim YYYYMM As String
                            ' NewCdChar indexes the sorted free-code list. For example, if the
                            ' free codes are sA03, sA07 and sB00, the first three unknown names
                            ' get them in that order.
                            YYYYMM = dv(NewCdChar).Item("CategoryCode").ToString
                            ' Writes each assigned code and name to the console as a trace of the
                            ' allocation.
                            Console.WriteLine("# サブカテゴリ:[{0}]{1} ***", YYYYMM, SubCategoryNameTable.Rows(i)("サブカテゴリ名1"))

                            drI("サブカテゴリコード") = YYYYMM
                            drI("サブカテゴリ名") = SubCategoryNameTable.Rows(i)("サブカテゴリ名1")
                            drI("新規") = True
                            ' サブカテゴリテーブルの登録件数を更新する
                            NewCdInc = NewCdInc + 1
                            ' NewCdChar always equals the number of new codes assigned so far, so
                            ' no free code is given out twice within one call.
                            NewCdChar = NewCdInc
                        Else
                            ' [sA00 ～ sZ99]の範囲にコードから外れる場合
                            drI("サブカテゴリコード") = "sZZZ"
                            ' When the free-code list is used up, the remaining unknown names fall
                            ' back to "sZZZ", marked with " *" and flagged as not new.
                            drI("サブカテゴリ名") = ADO_GetNameByKey(enmMasterName.M_Category, "sZZZ") + " *"
                            drI("新規") = False
                        End If
                    End If
                End If
                Cat.Rows.Add(drI)
            Next
            Return Cat

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 未使用のサブカテゴリコードリストを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUnusedSubcategoryCodes() As DataTable
        ' The candidate range is every integer between the converted forms of "sA00" and "sZ99",
        ' inclusive.
        Dim minCode As Long = ConvertSubCategoryCodeToInt("sA00")
        Dim maxCode As Long = ConvertSubCategoryCodeToInt("sZ99")
        Dim UnUsedCodes As New DataTable

        UnUsedCodes.Columns.Add("CategoryCode", GetType(String))

        ' Each candidate is converted back to its text form and checked on its own, which makes
        ' one database query per code in the range.
        For index As Long = minCode To maxCode
            Dim SubCategoryCode As String
            SubCategoryCode = ConvertSubCategoryCodeToString(index)
            Dim exist As Boolean
            ' The existence check for M_SubCategory reads M_Category with a case-sensitive
            ' collation, so codes that differ only in letter case count as different.
            exist = ADO_IsExist(SubCategoryCode, enmMasterName.M_SubCategory)
            If Not exist Then
                Dim drI As DataRow
                drI = UnUsedCodes.NewRow()
                drI("CategoryCode") = SubCategoryCode
                UnUsedCodes.Rows.Add(drI)
            End If
        Next
        Return UnUsedCodes
    End Function

    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)
    ''' </summary>
    ''' <param name="CatalogTable">読込データのカタログテーブル</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetDT_NewCatalog(CatalogTable As System.Data.DataTable) As DataTable

        Dim SQLstring As String
        Dim SDA As SqlDataAdapter
        Dim DTCatalog As System.Data.DataTable
        Dim CatalogCd As Long
        Dim CatalogNm As String
        Dim MakerCd As Long
        Dim MakerNm As String
        Dim ModelCd As Long
        Dim Model As String
        Dim SupplierCd As Integer
        Dim SupplierNm As String
        Dim CategoryCd As String
        Dim CategoryNm As String
        Dim SubCategoryCd1 As String
        Dim SubCategoryNm1 As String
        Dim SubCategoryCd2 As String
        Dim SubCategoryNm2 As String
        Dim MedicalCd As String
        Dim Electric As String
        Dim ListPrice As Double
        Dim Durable As Integer
        Dim DTDisp As DataTable
        Dim drI As DataRow

        Dim NewCdInc As Long = 0

        Try
            '結果表のイメージを作成
            DTDisp = New DataTable
            ' Column names and order of the preview grid. Supplier data from the database is shown
            ' under the 業者 columns.
            DTDisp.Columns.Add("カタログコード", GetType(Long))
            DTDisp.Columns.Add("カタログ機器名称", GetType(String))
            DTDisp.Columns.Add("メーカコード", GetType(Long))
            DTDisp.Columns.Add("メーカ名", GetType(String))
            DTDisp.Columns.Add("型式コード", GetType(Long))
            DTDisp.Columns.Add("型式", GetType(String))
            DTDisp.Columns.Add("業者コード", GetType(Long))
            DTDisp.Columns.Add("業者名", GetType(String))
            DTDisp.Columns.Add("カテゴリコード", GetType(String))
            DTDisp.Columns.Add("カテゴリ名", GetType(String))
            DTDisp.Columns.Add("サブカテゴリコード1", GetType(String))
            DTDisp.Columns.Add("サブカテゴリ名1", GetType(String))
            DTDisp.Columns.Add("サブカテゴリコード2", GetType(String))
            DTDisp.Columns.Add("サブカテゴリ名2", GetType(String))
            DTDisp.Columns.Add("医療用承認番号", GetType(String))
            DTDisp.Columns.Add("電気容量", GetType(String))
            DTDisp.Columns.Add("定価", GetType(Double))
            DTDisp.Columns.Add("耐用年数", GetType(Integer))
            DTDisp.Columns.Add("新規", GetType(Boolean))

            For i As Integer = 0 To CatalogTable.Rows.Count - 1

                drI = DTDisp.NewRow

                'SQL文生成
                SQLstring = "SELECT カタログコード, カタログ機器名称, メーカコード, メーカ名, 型式コード, 型式, "
                SQLstring = SQLstring & "仕入先コード, 仕入先名, カテゴリコード, カテゴリ名, サブカテゴリコード1, サブカテゴリ名1, "
                SQLstring = SQLstring & "サブカテゴリコード2, サブカテゴリ名2, 医療用承認番号, 電気容量, 定価, 耐用年数 "
                SQLstring = SQLstring & "FROM QM_Catalog "
                ' A catalog counts as existing only when the name, maker code and model code all
                ' match. A catalog with the same name but a different maker or model gets a new
                ' code.
                SQLstring = SQLstring & "WHERE カタログ機器名称 = @CatalogName "
                SQLstring = SQLstring & "AND メーカコード = @MakerCode "
                SQLstring = SQLstring & "AND 型式コード = @ModelCode "

                SDA = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
                ' The input uses the column 機器名称 for the name, while the output calls it カタログ機器名称.
                SDA.SelectCommand.Parameters.AddWithValue("@CatalogName", CatalogTable.Rows(i)("機器名称").ToString)
                SDA.SelectCommand.Parameters.AddWithValue("@MakerCode", CatalogTable.Rows(i)("メーカコード").ToString)
                SDA.SelectCommand.Parameters.AddWithValue("@ModelCode", CatalogTable.Rows(i)("型式コード").ToString)
                DTCatalog = New System.Data.DataTable
                SDA.Fill(DTCatalog)

                ' When several rows match the three keys, the first row returned is used.
                If DTCatalog.Rows.Count > 0 Then

                    '同一キー項目がデータベース上にある場合は、データベースの値を採用
                    CatalogCd = DTCatalog.Rows(0)("カタログコード")
                    CatalogNm = DTCatalog.Rows(0)("カタログ機器名称")
                    MakerCd = DTCatalog.Rows(0)("メーカコード")
                    MakerNm = DTCatalog.Rows(0)("メーカ名")
                    ModelCd = DTCatalog.Rows(0)("型式コード")
                    Model = DTCatalog.Rows(0)("型式")
                    SupplierCd = DTCatalog.Rows(0)("仕入先コード")
                    SupplierNm = DTCatalog.Rows(0)("仕入先名")
                    CategoryCd = DTCatalog.Rows(0)("カテゴリコード")
                    CategoryNm = DTCatalog.Rows(0)("カテゴリ名")
                    SubCategoryCd1 = DTCatalog.Rows(0)("サブカテゴリコード1")
                    SubCategoryNm1 = DTCatalog.Rows(0)("サブカテゴリ名1")
                    SubCategoryCd2 = CMN_DBNull2ZeroStr(DTCatalog.Rows(0)("サブカテゴリコード2"))
                    SubCategoryNm2 = CMN_DBNull2ZeroStr(DTCatalog.Rows(0)("サブカテゴリ名2"))
                    MedicalCd = CMN_DBNull2ZeroStr(DTCatalog.Rows(0)("医療用承認番号"))
                    Electric = CMN_DBNull2ZeroStr(DTCatalog.Rows(0)("電気容量"))
                    ListPrice = CMN_DBNull2ZeroInt(DTCatalog.Rows(0)("定価"))
                    Durable = CMN_DBNull2ZeroInt(DTCatalog.Rows(0)("耐用年数"))

                    drI("カタログコード") = CatalogCd
                    drI("カタログ機器名称") = CatalogNm
                    drI("メーカコード") = MakerCd
                    drI("メーカ名") = MakerNm
                    drI("型式コード") = ModelCd
                    drI("型式") = Model
                    drI("業者コード") = SupplierCd
                    drI("業者名") = SupplierNm
                    drI("カテゴリコード") = CategoryCd
                    drI("カテゴリ名") = CategoryNm
                    drI("サブカテゴリコード1") = SubCategoryCd1
                    drI("サブカテゴリ名1") = SubCategoryNm1
                    drI("サブカテゴリコード2") = SubCategoryCd2
                    drI("サブカテゴリ名2") = SubCategoryNm2
                    drI("医療用承認番号") = MedicalCd
                    drI("電気容量") = Electric
                    drI("定価") = ListPrice
                    drI("耐用年数") = Durable
                    drI("新規") = False

                Else
                    '同一キー項目がデータベース上にない場合、データベース上最大コード+1×回数 及び テータファイルの他の項目を採用

                    drI("カタログコード") = (ADO_GetNewKey(enmMasterName.M_Catalog) + NewCdInc)
                    ' The new code is MAX(CatalogCode)+1 plus the number of new catalogs before
                    ' this row, for example 501, 502 and 503 when the current maximum is 500. The
                    ' remaining columns are copied from the input, so the input table must have
                    ' every column named below.
                    drI("カタログ機器名称") = CatalogTable.Rows(i)("機器名称")
                    drI("メーカコード") = CatalogTable.Rows(i)("メーカコード")
                    drI("メーカ名") = CatalogTable.Rows(i)("メーカ名")
                    drI("型式コード") = CatalogTable.Rows(i)("型式コード")
                    drI("型式") = CatalogTable.Rows(i)("型式")
                    drI("業者コード") = CatalogTable.Rows(i)("業者コード")
                    drI("業者名") = CatalogTable.Rows(i)("業者名")
                    drI("カテゴリコード") = CatalogTable.Rows(i)("カテゴリコード")
                    drI("カテゴリ名") = CatalogTable.Rows(i)("カテゴリ名")
                    drI("サブカテゴリコード1") = CatalogTable.Rows(i)("サブカテゴリコード1")
                    drI("サブカテゴリ名1") = CatalogTable.Rows(i)("サブカテゴリ名1")
                    ' The optional input columns pass through the DBNull helpers, so blanks in
                    ' them do not throw.
                    drI("サブカテゴリコード2") = CMN_DBNull2ZeroStr(CatalogTable.Rows(i)("サブカテゴリコード2"))
                    drI("サブカテゴリ名2") = CMN_DBNull2ZeroStr(CatalogTable.Rows(i)("サブカテゴリ名2"))
                    drI("医療用承認番号") = CMN_DBNull2ZeroStr(CatalogTable.Rows(i)("医療用承認番号"))
                    drI("電気容量") = CMN_DBNull2ZeroStr(CatalogTable.Rows(i)("電気容量"))
                    drI("定価") = CMN_DBNull2ZeroInt(CatalogTable.Rows(i)("定価"))
                    drI("耐用年数") = CMN_DBNull2ZeroInt(CatalogTable.Rows(i)("耐用年数"))
                    drI("新規") = True

                    ' Advances only for new catalogs, so rows that match existing catalogs do not
                    ' use up codes.
                    NewCdInc = NewCdInc + 1

                End If

                DTDisp.Rows.Add(drI)

            Next

            Return DTDisp

        Catch ex As Exception
            ' Any failure discards the partly built table, and the caller receives Nothing.
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)
    ''' </summary>
    ''' <param name="Master">処理対象のマスタ区分</param>
    ''' <returns>取得に成功：新規キー<BR/>取得に失敗：0</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetNewKey(Master As enmMasterName) As Long

        Dim SQLstring As String

        Try

            ' Only these six masters have a MAX query. For any other master the command has no
            ' text, Fill throws, and the catch returns 0.
            Select Case Master

                Case enmMasterName.M_Maker
                    SQLstring = "SELECT MAX(MakerCode) FROM M_Maker"

                Case enmMasterName.M_Model
                    SQLstring = "SELECT MAX(ModelCode) FROM M_Model"

                Case enmMasterName.M_Supplier
                    SQLstring = "SELECT MAX(SupplierCode) FROM M_Supplier"

                Case enmMasterName.M_Post
                    SQLstring = "SELECT MAX(PostCode) FROM M_Post"

                Case enmMasterName.M_Catalog
                    SQLstring = "SELECT MAX(CatalogCode) FROM M_Catalog"

                Case enmMasterName.M_Disease
                    SQLstring = "SELECT MAX(DiseaseCode) FROM M_Disease"

            End Select

            'SQL文生成
            Dim SDA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)

            'トランザクション設定
            If IsNothing(GdbTX) = False Then SDA.SelectCommand.Transaction = GdbTX

            'SQL実行
            Dim DT = New System.Data.DataTable
            ' The select is attached to GdbTX when a transaction is open, because ADO.NET rejects
            ' a command on a connection with a pending local transaction unless the command is
            ' enlisted in it.
            SDA.Fill(DT)

            Dim lngCode As Long

            ' MAX over an empty table returns a single NULL row, so an empty master makes the
            ' first key 101.
            If (DT.Rows.Count = 0) Or (IsDBNull(DT.Rows(0)(0))) Then

                '一件もCode　 がなければ100スタート
                lngCode = 100

            Else

                'DBからとったコードにしないととんでもないことになります
                lngCode = CType(DT.Rows(0)(0), Long)

            End If

            ' The next key is one past the largest code stored. Rows proposed earlier but not yet
            ' saved are not counted, so callers add their own offset.
            Return lngCode + 1

        Catch ex As Exception
            ' Exit Function returns the default Long value, so a failure gives 0 as the documented
            ' result.
            MessageBox.Show(ex.Message)
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' 新規 各マスタデータコード・名称の取得(カレント番号＋1 及び 既存存在チェック)
    ''' </summary>
    ''' <param name="Master">処理対象のマスタ区分</param>
    ''' <returns>取得に成功：新規キー<BR/>取得に失敗：空文字</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetNewKey_String(Master As enmMasterName, ByRef retCharCode As Integer, Optional ByVal Count As Integer = 0) As String
        Dim SQLstring As String

        Try
            ' Only category and subcategory masters have string keys. Any other master returns ""
            ' at once.
            Select Case Master
                Case enmMasterName.M_Category
                    SQLstring = "SELECT CategoryCode FROM QM_Category"
                Case enmMasterName.M_SubCategory
                    SQLstring = "SELECT CategoryCode FROM QM_SubCategory"
                Case Else
                    Return ""
            End Select

            'SQL文生成
            Dim SDA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)

            'SQL実行
            Dim DT = New System.Data.DataTable
            SDA.Fill(DT)

            Dim NewKey As String
            Dim bExist As Boolean = True
            Dim bFailed As Boolean = False
            Select Case Master
                Case enmMasterName.M_Category
                    ' The first character of a category code is an upper-case letter from A to Z,
                    ' given by its character code.
                    Const MAX_CODE_CHARACTER As Integer = 90  'Z
                    Const MIN_CODE_CHARACTER As Integer = 65  'A
                    ' retCharCode, when the caller passes the letter of its previous key, is where
                    ' the search starts.
                    Dim iChar As Integer = Math.Max(retCharCode, MIN_CODE_CHARACTER)
                    ' Letters are tried in order from the starting letter. The first free code
                    ' found wins, so lower letters and numbers are filled first.
                    While (iChar <= MAX_CODE_CHARACTER)
                        NewKey = Chr(iChar) & Format(Count, "00")
                        ' Count rises past each existing code. The loop covers the numbers from
                        ' the starting Count up to 99 and leaves bExist False at the first free
                        ' one.
                        For iNum As Integer = Count To 99
                            ' For example, letter 66 with Count 7 gives "B07".
                            NewKey = Chr(iChar) & Format(Count, "00")
                            bExist = ADO_IsExist(NewKey, enmMasterName.M_Category)
                            If bExist Then
                                Count = Count + 1
                            Else
                                Exit For
                            End If
                        Next
                        If bExist = False Then

                            ' The letter is passed back so the caller's next call begins at the
                            ' same letter, not at A.
                            retCharCode = iChar
                            Return NewKey
                        Else
                            ' The Count passed in by the caller applies only to the first letter
                            ' tried, the one retCharCode gave. Each following letter starts again
                            ' at 00.
                            Count = 0
                        End If
                        iChar = iChar + 1
                    End While
                    ' The key space is full, with every letter tried through 99.
                    If bExist = True Then
                        Return ""
                    End If
                Case enmMasterName.M_SubCategory
                    ' The scan first walks upward from code 0 to the first free code. It then adds
                    ' Count and keeps moving upward until it reaches a code that is also free.
                    Dim iCode As Integer = 0
                    Dim maxNum As Integer = ConvertSubCategoryCodeToInt("sZ99")
                    For iNum As Integer = 0 To maxNum
                        NewKey = ConvertSubCategoryCodeToString(iCode)
                        bExist = ADO_IsExist(NewKey, enmMasterName.M_SubCategory)
                        If bExist Then
                            iCode = iCode + 1
                        Else
                            ' Count is a minimum distance past the first gap. A code inside that
                            ' distance that is free is skipped.
                            Do
                                NewKey = ConvertSubCategoryCodeToString(iCode + Count)
                                bExist = ADO_IsExist(NewKey, enmMasterName.M_SubCategory)
                                If bExist = False Then
                                    Exit Do
                                End If
                                Count = Count + 1
                            Loop
                            Return NewKey
                        End If
                    Next
                    If bExist = True Then
                        Return ""
                    End If
            End Select
            If bFailed = False Then
                Return NewKey
            Else
                Return ""
            End If
        Catch ex As Exception
            ' Shows the stack trace with the message and returns "", the same result as a full key
            ' space.
            MessageBox.Show(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' マスタのデータ名称を取得する
    ''' </summary>
    ''' <param name="Master">マスタ区分</param>
    ''' <param name="Key">対象のキーコード</param>
    ''' <returns>名称</returns>
    ''' <remarks></remarks>
    Public Function ADO_GetNameByKey(Master As enmMasterName, Key As Object) As String

        Dim SQLstring As String

        Try

            ' Subcategory names are read from M_Category, the same table and query as category
            ' names.
            Select Case Master

                Case enmMasterName.M_Maker
                    SQLstring = "SELECT MakerName FROM M_Maker WHERE MakerCode = @Key"

                Case enmMasterName.M_Model
                    SQLstring = "SELECT Model FROM M_Model WHERE ModelCode = @Key"

                Case enmMasterName.M_Supplier
                    SQLstring = "SELECT SupplierName FROM M_Supplier WHERE SupplierCode = @Key"

                Case enmMasterName.M_Post
                    SQLstring = "SELECT PostName FROM M_Post WHERE PostCode = @Key"

                Case enmMasterName.M_Category
                    SQLstring = "SELECT CategoryName FROM M_Category WHERE CategoryCode = @Key"

                Case enmMasterName.M_SubCategory
                    SQLstring = "SELECT CategoryName FROM M_Category WHERE CategoryCode = @Key"

                Case Else
                    Return "(名前を取得できませんでした)"

            End Select

            'SQL文生成
            Dim SDA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
            ' The key is sent as text whatever its type, so numeric and string codes share one
            ' path.
            SDA.SelectCommand.Parameters.AddWithValue("@Key", Key.ToString)

            'SQL実行
            Dim DT As System.Data.DataTable = New System.Data.DataTable
            SDA.Fill(DT)

            ' A missing code or a null name gives "". Callers that append " *" then show only the
            ' marker.
            If (DT.Rows.Count = 0) OrElse (IsDBNull(DT.Rows(0)(0))) Then

                Return ""

            Else

                ' The first column of the first row is returned as the name.
                Return DT.Rows(0)(0)

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return "(名前を取得できませんでした)"
        End Try

    End Function

#End Region

#Region "同一コード存在の有無"
    ''' <summary>
    ''' 登録済みのデータ・キーの有無を返します
    ''' </summary>
    ''' <param name="Key">キー</param>
    ''' <param name="Master">マスタ区分</param>
    ''' <returns>コード登録済み：True<BR/>コード未登録：False</returns>
    ''' <remarks></remarks>
    Public Function ADO_IsExist(Key As Object, Master As enmMasterName) As Boolean

        Dim SQLstring As String

        Try

            ' Category and subcategory checks both query M_Category. Masters not listed return
            ' False, meaning the code is free.
            Select Case Master

                Case enmMasterName.M_Equipment

                    SQLstring = "SELECT COUNT(EquipCode) FROM M_Equipment WHERE EquipCode = @Key"

                Case enmMasterName.M_Category

                    SQLstring = "SELECT COUNT(CategoryCode) FROM M_Category WHERE CategoryCode = @Key"

                Case enmMasterName.M_SubCategory

                    ' Japanese_CS_AS_KS_WS makes the comparison sensitive to case, accents, kana
                    ' type and character width, so codes are matched exactly as written.
                    SQLstring = "SELECT COUNT(CategoryCode) FROM M_Category WHERE CategoryCode = @Key COLLATE Japanese_CS_AS_KS_WS"

                Case Else

                    Return False

            End Select

            'SQL文生成
            Dim SDA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SQLstring, GdbCONN)
            ' The key is sent as text, the same as in ADO_GetNameByKey.
            SDA.SelectCommand.Parameters.AddWithValue("@Key", Key.ToString)

            'SQL実行
            Dim DT As System.Data.DataTable = New System.Data.DataTable
            SDA.Fill(DT)

            ' COUNT always returns one row, so row 0 is there even when nothing matches.
            If DT.Rows(0)(0) = 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' A failed query also returns False, so callers treat the code as unused after the
            ' message box.
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function
#End Region


End Module
