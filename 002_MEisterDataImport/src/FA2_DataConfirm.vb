''' <summary>
''' Shows an imported equipment list, converts its name columns into master codes, and saves the
''' result in one database transaction. Setting FormSource binds the raw rows. Load then builds
''' tables of distinct maker, model, supplier, post, category and subcategory names through M_ADO.
''' Each of those tables is kept only as the DataSource of its grid, and later steps read it back
''' from that grid. fgFormated_Load resolves names to codes through GetCodeByName, fgCatalog_Load
''' derives catalog entries from that result, and fgFormated_Load2 adds the catalog code. Confirming
''' with btnNext writes the masters in dependency order and then every equipment row, rolling back
''' on the first failure.
''' </summary>
Public Class FA2_DataConfirm
    ''' <summary>
    ''' Raw imported rows that every extraction and formatting step reads. It is expected to be set
    ''' before the form loads, because Load starts reading it immediately.
    ''' </summary>
    Private _FormSource As DataTable

    ''' <summary>
    ''' Result handed back when the form closes. It stays Cancel unless Save2Database_M_Equipment
    ''' finishes every row, so leaving with Back, the title bar or after a failed save reports
    ''' Cancel.
    ''' </summary>
    Private _dlgRet As DialogResult = DialogResult.Cancel
    Property FormSource() As DataTable
        Get
            Return _FormSource
        End Get
        Set(ByVal value As DataTable)
            ' Besides storing the table, the setter binds it to fgOriginal and shows its row count
            ' in the status strip.
            _FormSource = value
            'グリッドに貼り付け
            With Me.fgOriginal
                .DataSource = _FormSource.DefaultView
                .AutoSizeCols()
            End With
            '情報の更新
            tsslblInfo.Text = M_Common.CMN_GetRecordCountMessage(_FormSource.Rows.Count)
        End Set
    End Property
    Private Sub FA2_DataConfirm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Copying _dlgRet here replaces whatever result closing set, so the caller sees OK only
        ' after a complete save.
        Me.DialogResult = _dlgRet
    End Sub
    Private Sub FA2_DataConfirm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' All conversion happens at load time, so every grid is filled before the user can press
        ' Next.
        FormSource_Regularization()
    End Sub
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        ' Leaves without saving; _dlgRet is still Cancel, so FormClosed reports Cancel.
        Me.Close()
    End Sub
#Region "テーブルデータの抽出"
    Private Sub FormSource_Regularization()

        Cursor.Current = Cursors.WaitCursor

        'Databaseで使用されているFormatに成形して再設定する
        Extraction_Maker()
        ' The order of these calls matters. Extraction_Model reads the maker grid, and
        ' fgFormated_Load resolves codes against all six master grids. fgCatalog_Load reads the
        ' formatted grid, and fgFormated_Load2 reads both the formatted and catalog grids.
        Extraction_Model()
        Extraction_Supplier()
        Extraction_Post()
        Extraction_Category()
        Extraction_SubCategory()
        Call fgFormated_Load()

        Call fgCatalog_Load()
        Call fgFormated_Load2()

        Cursor.Current = Cursors.Default

    End Sub
    Private Sub Extraction_Maker()
        Dim DV As DataView
        Dim DT As DataTable
        Dim DT_NewMaker As DataTable

        ' A new view over the raw rows is created in each extraction, so no filter or sort from
        ' another step carries over.
        DV = New DataView(_FormSource)
        ' Distinct ToTable keeps one row per maker name, e.g. import rows A, B, A give the two
        ' rows A and B.
        DT = DV.ToTable("MakerTable", True, "メーカ名")

        ' The returned table becomes fgMaker's data. GetCodeByName later searches it on メーカ名 to
        ' get メーカコード, and Save2Database_M_Maker saves it as a whole.
        DT_NewMaker = M_ADO.ADO_GetDT_NewMaker(DT)
        With Me.fgMaker
            .DataSource = DT_NewMaker.DefaultView
            .AutoSizeCols()
        End With

    End Sub
    Private Sub Extraction_Model()
        Dim DV As DataView
        Dim DT As DataTable
        Dim DT_Maker As DataTable
        Dim DT_NewModel As DataTable

        DV = New DataView(_FormSource)
        ' Distinct maker/model pairs are taken rather than model names alone, because
        ' GetCodeByName matches a model by name and maker code; one model name under two makers
        ' gives two rows.
        DT = DV.ToTable("ModelTable", True, "メーカ名", "型式")

        ' This requires Extraction_Maker to have run. The maker grid's table is passed along with
        ' the pairs, and the result is later filtered on 型式名 and メーカコード.
        DT_Maker = CType(Me.fgMaker.DataSource, DataView).ToTable()

        DT_NewModel = M_ADO.ADO_GetDT_NewModel(DT, DT_Maker)
        With Me.fgModel
            .DataSource = DT_NewModel.DefaultView
            .AutoSizeCols()
        End With
    End Sub
    Private Sub Extraction_Supplier()
        Dim DV As DataView
        Dim DT As DataTable

        Dim DT_NewSupplier As DataTable

        DV = New DataView(_FormSource)
        DT = DV.ToTable("SupplierTable", True, "業者名")

        ' Same pattern as makers: GetCodeByName searches the result on 業者名 and returns 業者コード.
        DT_NewSupplier = M_ADO.ADO_GetDT_NewSupplier(DT)
        With Me.fgSupplier
            .DataSource = DT_NewSupplier.DefaultView
            .AutoSizeCols()
        End With

    End Sub
    Private Sub Extraction_Post()

        Dim DV As DataView
        Dim DT As DataTable
        Dim DT_NewPost As DataTable

        DV = New DataView(_FormSource)
        ' Department names come from the import's 管理部署名 column, while GetCodeByName searches the
        ' resulting table on 部署名 and returns 部署コード.
        DT = DV.ToTable("PostTable", True, "管理部署名")

        DT_NewPost = M_ADO.ADO_GetDT_NewPost(DT, False)
        With Me.fgPost
            .DataSource = DT_NewPost.DefaultView
            .AutoSizeCols()
        End With
    End Sub
    Private Sub Extraction_Category()


        Dim DV As DataView
        Dim DT As DataTable
        Dim DT_NewCategory As DataTable

        DV = New DataView(_FormSource)
        DT = DV.ToTable("CategoryTable", True, "カテゴリ名")

        ' Category lookups match カテゴリ名 in this result and return カテゴリコード, which is handled as a
        ' string.
        DT_NewCategory = M_ADO.ADO_GetDT_NewCategory(DT)
        With Me.fgCategory
            .DataSource = DT_NewCategory.DefaultView
            .AutoSizeCols()
        End With

    End Sub
    Private Sub Extraction_SubCategory()
        Dim DV As DataView
        Dim DT As DataTable
        Dim DT_SubCategory2 As DataTable
        Dim DT_NewSubCategory As DataTable

        DV = New DataView(_FormSource)
        ' Both subcategory columns resolve their codes against one subcategory master, so names
        ' from both columns go into a single list.
        DT = DV.ToTable("SubCategoryTable", True, "サブカテゴリ名1")
        ' Distinct names from the second column are merged below into the first table under the
        ' column-1 name.
        DT_SubCategory2 = DV.ToTable("SubCategoryTable", True, "サブカテゴリ名2")

        'サブカテゴリ名2にしかないデータを追加する
        Dim DR As DataRow
        For k = 0 To DT_SubCategory2.Rows.Count - 1
            ' Blank column-2 values are skipped because a blank second subcategory stays null
            ' later instead of taking the default code; blanks in column 1 are not removed here.
            If String.IsNullOrWhiteSpace(DT_SubCategory2.Rows(k).Item(0).ToString) = False Then   'IF文を入れ子にしたくない
                DR = DT.NewRow
                DR(0) = DT_SubCategory2.Rows(k).Item(0)
                DT.Rows.Add(DR)
            End If
        Next

        'ソートを掛ける
        Dim DV2 As DataView
        Dim DT2 As DataTable
        ' Sorting and taking distinct again drops names found in both columns. For example, column
        ' 1 {A, B} and column 2 {B, C} give A, B, B, C and then A, B, C.
        DV2 = New DataView(DT)
        DV2.Sort = "サブカテゴリ名1"
        DT2 = DV2.ToTable("SubCategoryTable", True, "サブカテゴリ名1")

        ' The result becomes fgSubCategory's data and is searched on サブカテゴリ名 to get サブカテゴリコード.
        DT_NewSubCategory = M_ADO.ADO_GetDT_NewSubCategory(DT2)
        With Me.fgSubCategory
            .DataSource = DT_NewSubCategory.DefaultView
            .AutoSizeCols()
        End With
    End Sub
#End Region
#Region "成型済みテーブル"
    ''' <summary>
    ''' Builds a copy of the import in which each of the seven name columns gets a code column
    ''' inserted directly before it. Code cases read their name from column j+1 and name cases read
    ''' their code from column j-1, so that adjacency must be kept if columns are added.
    ''' </summary>
    Private Sub fgFormated_Load()
        Dim DT As DataTable
        Dim newColumn As String = ""

        DT = New DataTable
        'カラムの成形
        For j = 0 To _FormSource.Columns.Count - 1

            ' Maker, model, supplier and post codes are Long, while category and subcategory codes
            ' are String, matching the defaults GetCodeByName returns for those masters.
            Select Case _FormSource.Columns(j).ColumnName
                Case "メーカ名"
                    newColumn = "メーカコード"
                    DT.Columns.Add(newColumn, GetType(Long))
                Case "型式"
                    newColumn = "型式コード"
                    DT.Columns.Add(newColumn, GetType(Long))
                Case "業者名"
                    newColumn = "業者コード"
                    DT.Columns.Add(newColumn, GetType(Long))
                Case "管理部署名"
                    newColumn = "管理部署コード"
                    DT.Columns.Add(newColumn, GetType(Long))
                Case "カテゴリ名"
                    newColumn = "カテゴリコード"
                    DT.Columns.Add(newColumn, GetType(String))
                Case "サブカテゴリ名1"
                    newColumn = "サブカテゴリコード1"
                    DT.Columns.Add(newColumn, GetType(String))
                Case "サブカテゴリ名2"
                    newColumn = "サブカテゴリコード2"
                    DT.Columns.Add(newColumn, GetType(String))
            End Select

            ' Every source column is copied with its own type, placed after any code column
            ' inserted for it.
            DT.Columns.Add(_FormSource.Columns(j).ColumnName, _FormSource.Columns(j).DataType)

        Next

        'コードデータの追加
        Dim DR As DataRow
        Dim Obj As Object
        ' Each row is filled left to right, so a name column can look at the code just written to
        ' its left.
        For i = 0 To _FormSource.Rows.Count - 1
            DR = DT.NewRow
            For j = 0 To DT.Columns.Count - 1
                Dim newColumnCaption = DT.Columns(j).ColumnName
                Dim oldColumnCaption = DT.Columns(j).ColumnName
                Select Case oldColumnCaption
                    Case "メーカコード"
                        ' A blank name gets the master default of 1 from GetCodeByName. A name not
                        ' found returns Nothing, which CLng turns into 0.
                        Obj = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Maker))
                        DR(j) = Obj
                        Continue For
                    Case "メーカ名"
                        ' Code 1 is the default maker, so its stored name replaces the cell.
                        ' Otherwise the imported name is kept.
                        If DR(j - 1) = 1 Then          'メーカコードが1の場合は名前を取得。("- *")
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_Maker, 1)
                        Else
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For
                    Case "型式コード"
                        ' Models are looked up with the maker code already written in this row, so
                        ' メーカ名 must come before 型式 in the import. A blank model resolves to that
                        ' maker's "-" model, or to "- *" under maker 1.
                        Obj = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Model, "", CLng(DR("メーカコード"))))
                        DR(j) = Obj
                        Continue For
                    Case "型式"
                        If DR(j - 1) = 1 Then
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_Model, 1)
                        Else
                            ' A blank model whose code is not 1 is shown as "-", the same
                            ' placeholder name GetCodeByName matches for blank models.
                            If CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(newColumnCaption)) = "" Then
                                DR(j) = "-"
                            Else
                                DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                            End If
                        End If
                        Continue For
                    Case "業者コード"
                        ' Suppliers and departments follow the maker rule: a blank name gives 1
                        ' and an unknown name gives 0.
                        Obj = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Supplier))
                        DR(j) = Obj
                        Continue For
                    Case "業者名"
                        If DR(j - 1) = 1 Then
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_Supplier, 1)
                        Else
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For
                    Case "管理部署コード"
                        Obj = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Post))
                        DR(j) = Obj
                        Continue For
                    Case "管理部署名"
                        If DR(j - 1) = 1 Then
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_Post, 1)
                        Else
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For
                    Case "カテゴリコード"
                        ' CStr keeps the category code as text. A blank name yields
                        ' My.Settings.DefaultCategoryCode.
                        Obj = CStr(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Category))
                        DR(j) = Obj
                        Continue For
                    Case "カテゴリ名"
                        ' When the code is the default category code, the name stored under that
                        ' key is shown instead of the imported one.
                        If DR(j - 1) = My.Settings.DefaultCategoryCode Then
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_Category, My.Settings.DefaultCategoryCode)
                        Else
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For
                    Case "サブカテゴリコード1"
                        ' A blank first subcategory yields the default code "sZZZ".
                        Obj = CStr(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_SubCategory))
                        DR(j) = Obj
                        Continue For
                    Case "サブカテゴリ名1"
                        ' "sZZZ" is the default code returned for a blank name, so the stored name
                        ' for that key is shown.
                        If DR(j - 1) = "sZZZ" Then
                            DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_SubCategory, "sZZZ")
                        Else
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For
                    Case "サブカテゴリコード2"
                        Dim str As String
                        ' Unlike column 1, a blank second subcategory gets DBNull rather than
                        ' "sZZZ", which keeps it optional.
                        str = CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(DT.Columns(j + 1).ColumnName))
                        If str = "" Then
                            DR(j) = DBNull.Value
                        Else
                            Obj = CStr(GetCodeByName(str, M_Definition.enmMasterName.M_SubCategory))
                            DR(j) = Obj
                        End If

                        Continue For
                    Case "サブカテゴリ名2"
                        ' The null set on the code column is carried over to the name column.
                        If IsDBNull(DR(j - 1)) Then          'サブカテゴリコード2はNULL可なこともある
                            DR(j) = DBNull.Value
                        Else
                            If DR(j - 1) = "sZZZ" Then
                                DR(j) = M_ADO.ADO_GetNameByKey(M_Definition.enmMasterName.M_SubCategory, "sZZZ")
                            Else
                                DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                            End If
                        End If
                        Continue For
                    Case "購入年月日"
                        If IsDBNull(_FormSource.Rows(i).Item(newColumnCaption)) Then          '購入年月日はNULL可
                            DR(j) = DBNull.Value
                        Else
                            ' The date stays as imported here; it is turned into a date value only
                            ' in fgFormated_Load2.
                            DR(j) = _FormSource.Rows(i).Item(newColumnCaption)
                        End If
                        Continue For

                    Case "購入価格", "定価", "耐用年数"
                        ' Purchase price, list price and service life go through
                        ' CMN_DBNull2ZeroInt instead of the string conversion used for other
                        ' columns.
                        DR(j) = CMN_DBNull2ZeroInt(_FormSource.Rows(i).Item(newColumnCaption))
                        Continue For
                End Select
                ' Any column not matched above, such as 管理No or 機器名称, is copied through
                ' CMN_DBNull2ZeroStr.
                DR(j) = CMN_DBNull2ZeroStr(_FormSource.Rows(i).Item(newColumnCaption))
            Next
            DT.Rows.Add(DR)
        Next

        With Me.fgFormated
            ' This table is an intermediate step; fgFormated_Load2 replaces the grid's source once
            ' the catalog exists.
            .DataSource = DT.DefaultView
            .AutoSizeCols()
        End With
    End Sub
    ''' <summary>
    ''' Derives catalog candidates as distinct combinations of device name, maker, model, supplier,
    ''' category and subcategory codes and names, approval number, electrical capacity, list price
    ''' and service life. Equipment rows that differ only in other columns, such as serial number or
    ''' purchase date, share one catalog row. The formatted table must contain every listed column,
    ''' or ToTable throws.
    ''' </summary>
    Private Sub fgCatalog_Load()
        Dim DT_Formated As DataTable
        Dim DT_NewCatalog As DataTable
        '成型されたデータから、情報を抽出する。
        DT_Formated = CType(fgFormated.DataSource, DataView).Table

        Dim DV As DataView
        Dim DT As DataTable

        DV = New DataView(DT_Formated)

        DT = DV.ToTable("Catalog", True, "メーカコード", "メーカ名", "機器名称", "型式コード", "型式", _
                         "業者コード", "業者名", "カテゴリコード", "カテゴリ名", "サブカテゴリコード1", "サブカテゴリ名1", _
                         "サブカテゴリコード2", "サブカテゴリ名2", "医療用承認番号", "電気容量", "定価", "耐用年数")
        ' The result becomes fgCatalog's data. GetCodeByName searches it on カタログ機器名称, メーカコード and
        ' 型式コード, and Save2Database_M_Catalog saves it.
        DT_NewCatalog = M_ADO.ADO_GetDT_NewCatalog(DT)
        With Me.fgCatalog
            .DataSource = DT_NewCatalog.DefaultView
            .AutoSizeCols()
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the formatted table with a Long カタログコード column inserted directly before 機器名称, then
    ''' makes it fgFormated's data. It must run after fgCatalog_Load, because its lookups read the
    ''' catalog grid.
    ''' </summary>
    Private Sub fgFormated_Load2()
        Dim DT_Formated As DataTable
        '成型されたデータから、情報を抽出する。
        DT_Formated = CType(fgFormated.DataSource, DataView).Table

        Dim DT As DataTable
        Dim newColumn As String = ""

        DT = New DataTable
        'カラムの成形
        For j = 0 To DT_Formated.Columns.Count - 1

            Select Case DT_Formated.Columns(j).ColumnName
                Case "機器名称"
                    newColumn = "カタログコード"
                    DT.Columns.Add(newColumn, GetType(Long))
            End Select

            DT.Columns.Add(DT_Formated.Columns(j).ColumnName, DT_Formated.Columns(j).DataType)

        Next

        'コードデータの追加
        Dim DR As DataRow
        Dim Obj As Object
        Dim Catalog As Long

        For i = 0 To DT_Formated.Rows.Count - 1
            DR = DT.NewRow
            For j = 0 To DT.Columns.Count - 1
                Dim newColumnCaption = DT.Columns(j).ColumnName

                Select Case newColumnCaption
                    Case "カタログコード"
                        ' The catalog key is the device name plus this row's maker and model
                        ' codes. The name is read from column j+1, which is 機器名称 by construction.
                        Obj = GetCodeByName(CMN_DBNull2ZeroStr(DT_Formated.Rows(i).Item(DT.Columns(j + 1).ColumnName)), M_Definition.enmMasterName.M_Catalog, "", CLng(DT_Formated.Rows(i).Item("メーカコード")), CLng(DT_Formated.Rows(i).Item("型式コード")))
                        ' A catalog entry that is not found gives -1. A blank device name gets
                        ' GetCodeByName's Case Else default of 1.
                        If IsNothing(Obj) Then
                            Catalog = -1
                        Else
                            Catalog = CType(Obj, Long)
                        End If
                        DR(j) = Catalog
                        Continue For
                    Case "購入年月日"
                        ' The purchase date goes through CMN_DBNull2ZeroDt, so a null kept earlier
                        ' becomes a date value here. SetData2Class later maps the empty date to
                        ' DATETIME_NothingValue_ADO.
                        DR(j) = CMN_DBNull2ZeroDt(DT_Formated.Rows(i).Item(DT.Columns(j).ColumnName))
                        Continue For

                End Select
                ' Every other column is written through CMN_DBNull2ZeroStr and converted by the
                ' DataRow to the column's own type.
                DR(j) = CMN_DBNull2ZeroStr(DT_Formated.Rows(i).Item(DT.Columns(j).ColumnName))
            Next
            DT.Rows.Add(DR)
        Next

        With Me.fgFormated
            ' From here on, fgFormated shows this final table, and Save2Database_M_Equipment reads
            ' its cells by column name.
            .DataSource = DT.DefaultView
            .AutoSizeCols()
        End With
    End Sub
    ''' <summary>
    ''' Looks up a code by name in the table behind one master grid, so the matching extraction step
    ''' must have filled that grid first. A non-empty name is matched exactly with a DataView
    ''' RowFilter, and the first distinct code is returned, or Nothing when no row matches. An empty
    ''' name returns a default instead: 1 for most masters, My.Settings.DefaultCategoryCode for
    ''' categories, "sZZZ" for subcategories, and the maker's "-" model for models.
    ''' </summary>
    Private Function GetCodeByName(Name As String, ByVal Master As M_Definition.enmMasterName, Optional ByVal MakerName As String = "", Optional ByVal MakerCode As Long = -1, Optional ByVal ModelCode As Long = -1) As Object
        '引数:Aの名称から、一致するBの番号を返す。
        Dim MasterTable As DataTable = Nothing
        Dim MasterView As DataView
        Dim MasterViewTable As DataTable = Nothing

        If Name <> "" Then
            ' Quotes are doubled because the name sits inside a quoted RowFilter literal; a name
            ' such as AB'C becomes 'AB''C'.
            Dim FilterName As String = Name.Replace("'", "''")
            'テーブルの設定
            Select Case Master
                Case M_Definition.enmMasterName.M_Maker
                    MasterTable = CType(Me.fgMaker.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_Model
                    MasterTable = CType(Me.fgModel.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_Post
                    MasterTable = CType(Me.fgPost.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_Supplier
                    MasterTable = CType(Me.fgSupplier.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_Category
                    MasterTable = CType(Me.fgCategory.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_SubCategory
                    MasterTable = CType(Me.fgSubCategory.DataSource, DataView).Table
                Case M_Definition.enmMasterName.M_Catalog
                    MasterTable = CType(Me.fgCatalog.DataSource, DataView).Table
            End Select
            'ビューの設定　及び　抽出開始
            MasterView = New DataView(MasterTable)
            ' These filter columns (型式名, 部署名, サブカテゴリ名, カタログ機器名称) belong to the tables built
            ' through M_ADO, not to the import.
            Select Case Master
                Case M_Definition.enmMasterName.M_Maker
                    MasterView.RowFilter = "メーカ名 = '" & FilterName & "'"
                Case M_Definition.enmMasterName.M_Model
                    ' Models and catalog entries are also matched on codes, so a call that leaves
                    ' MakerCode at its default of -1 matches a maker code of -1.
                    MasterView.RowFilter = "型式名 = '" & FilterName & "' AND メーカコード = " & MakerCode.ToString
                Case M_Definition.enmMasterName.M_Post
                    MasterView.RowFilter = "部署名 = '" & FilterName & "'"
                Case M_Definition.enmMasterName.M_Supplier
                    MasterView.RowFilter = "業者名 = '" & FilterName & "'"
                Case M_Definition.enmMasterName.M_Category
                    MasterView.RowFilter = "カテゴリ名 = '" & FilterName & "'"
                Case M_Definition.enmMasterName.M_SubCategory
                    MasterView.RowFilter = "サブカテゴリ名 = '" & FilterName & "'"
                Case M_Definition.enmMasterName.M_Catalog
                    MasterView.RowFilter = "カタログ機器名称 = '" & FilterName & "' AND メーカコード = " & MakerCode.ToString & " AND 型式コード = " & ModelCode.ToString
            End Select

            'テーブルの設定2（カラム名の設定のみ）
            Select Case Master
                ' A distinct table of the code column collapses duplicate matches that share one
                ' code. If different codes match, the first one in view order is returned.
                Case M_Definition.enmMasterName.M_Maker
                    MasterViewTable = MasterView.ToTable("", True, "メーカコード")
                Case M_Definition.enmMasterName.M_Model
                    MasterViewTable = MasterView.ToTable("", True, "型式コード")
                Case M_Definition.enmMasterName.M_Post
                    MasterViewTable = MasterView.ToTable("", True, "部署コード")
                Case M_Definition.enmMasterName.M_Supplier
                    MasterViewTable = MasterView.ToTable("", True, "業者コード")
                Case M_Definition.enmMasterName.M_Category
                    MasterViewTable = MasterView.ToTable("", True, "カテゴリコード")
                Case M_Definition.enmMasterName.M_SubCategory
                    MasterViewTable = MasterView.ToTable("", True, "サブカテゴリコード")
                Case M_Definition.enmMasterName.M_Catalog
                    MasterViewTable = MasterView.ToTable("", True, "カタログコード")
            End Select

            'データがない場合　NULLを返す
            If MasterViewTable.Rows.Count = 0 Then
                ' Returning Nothing lets callers treat an unknown name differently: CLng turns it
                ' into 0, and fgFormated_Load2 maps it to -1.
                GetCodeByName = Nothing
            Else
                GetCodeByName = MasterViewTable.Rows(0).Item(0)
            End If
        Else
            'Nameが空の場合
            Select Case Master
                Case M_Definition.enmMasterName.M_Model
                    MasterTable = CType(Me.fgModel.DataSource, DataView).Table
                    MasterView = New DataView(MasterTable)
                    ' Under maker 1 the placeholder model name is "- *", and under other makers it
                    ' is "-". Rows(0) is read without a count check, so the model table needs that
                    ' placeholder row for every maker whose blank model is resolved.
                    If MakerCode = 1 Then       'CASE 型式を追加する機能　で使用。メーカコードが1なら"- *"、それ以外なら"-"を抽出
                        MasterView.RowFilter = "型式名 = '- *' AND メーカコード = 1"
                    Else
                        MasterView.RowFilter = "型式名 = '-' AND メーカコード = " & MakerCode
                    End If
                    MasterViewTable = MasterView.ToTable("", True, "型式コード")
                    GetCodeByName = MasterViewTable.Rows(0).Item(0)
                Case M_Definition.enmMasterName.M_Category
                    ' Blank categories take the configured default code, which fgFormated_Load
                    ' compares against when choosing the displayed name.
                    GetCodeByName = My.Settings.DefaultCategoryCode
                Case M_Definition.enmMasterName.M_SubCategory
                    GetCodeByName = "sZZZ"
                Case Else
                    ' Maker, supplier, post and catalog all default to key 1.
                    GetCodeByName = 1       'デフォルトマスタ"*"
            End Select

        End If
    End Function
#End Region
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Dim ret As DialogResult

        ret = MessageBox.Show("読み込んだ一覧を登録しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        ' Only a Yes answer starts the save; No leaves the form open with nothing written.
        If ret = DialogResult.Yes Then
            'データベースに登録
            Call Save2Database()
        End If


    End Sub
    Private Sub Save2Database()

        ' Writes all masters and then the equipment in one transaction, begun on the shared
        ' GdbCONN and stored in the shared GdbTX. Masters go first because the equipment rows
        ' refer to their codes, and models follow makers. The first step that returns Failed has
        ' already shown its own message, then the transaction is rolled back and the method
        ' returns.
        Dim rtnVal As FunctionReturn

        Cursor.Current = Cursors.WaitCursor

        GdbTX = GdbCONN.BeginTransaction()

        Try
            '1.1 メーカーマスタに登録
            rtnVal = Save2Database_M_Maker()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            '1.2 型式マスタに登録
            rtnVal = Save2Database_M_Model()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            '2. 業者マスタに登録
            rtnVal = Save2Database_M_Supplier()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            '3. 部署マスタに登録
            rtnVal = Save2Database_M_Post()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            '4. カテゴリマスタに登録
            rtnVal = Save2Database_M_Category()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            '5. サブカテゴリマスタに登録
            rtnVal = Save2Database_M_SubCategory()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            '6. カタログマスタに登録
            rtnVal = Save2Database_M_Catalog()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If


            '7. 備品マスタに登録
            rtnVal = Save2Database_M_Equipment()
            If rtnVal = FunctionReturn.Failed Then
                GdbTX.Rollback()
                Cursor.Current = Cursors.Default
                Exit Sub
            End If


            Cursor.Current = Cursors.Default

            Cursor.Current = Cursors.WaitCursor

            ' Save2Database_M_Equipment returns only Succeeded or Failed, and Failed has already
            ' exited above, so reaching this line means the commit branch runs.
            If rtnVal = FunctionReturn.Succeeded Then
                GdbTX.Commit()
            Else
                GdbTX.Rollback()
            End If
        Catch ex As Exception
            ' A step that throws is rolled back like one that fails.
            GdbTX.Rollback()
            MessageBox.Show("登録に失敗しました。" & vbCrLf & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Cursor.Current = Cursors.Default
    End Sub
    '1.1 メーカーマスタに登録
    Private Function Save2Database_M_Maker() As FunctionReturn
        ' Saves the maker grid's whole table as built at load. An empty table counts as success
        ' without calling M_ADO.
        Dim DT_NewMaker As DataTable
        Dim retVal As Integer

        DT_NewMaker = CType(Me.fgMaker.DataSource, DataView).Table
        If DT_NewMaker.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        ' Any non-negative return is accepted as success; only negative values are treated as
        ' failure.
        retVal = M_ADO.ADO_AddNew_M_Maker(DT_NewMaker)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(メーカマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If
        Return FunctionReturn.Succeeded
    End Function
    '1.2 型式マスタに登録
    Private Function Save2Database_M_Model() As FunctionReturn
        Dim DT_NewModel As DataTable
        Dim retVal As Integer

        ' Models are saved right after makers inside the same transaction, using the table built
        ' by Extraction_Model.
        DT_NewModel = CType(Me.fgModel.DataSource, DataView).Table
        If DT_NewModel.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_Model(DT_NewModel)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(型式マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '2. 業者マスタに登録
    Private Function Save2Database_M_Supplier() As FunctionReturn
        Dim DT_NewSupplier As DataTable
        Dim retVal As Integer

        ' Same rule as makers: an empty supplier table succeeds without a call, and a negative
        ' return fails.
        DT_NewSupplier = CType(Me.fgSupplier.DataSource, DataView).Table
        If DT_NewSupplier.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_Supplier(DT_NewSupplier)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(業者マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '3. 部署マスタに登録
    Private Function Save2Database_M_Post() As FunctionReturn
        Dim DT_NewPost As DataTable
        Dim retVal As Integer

        ' The department table built with ADO_GetDT_NewPost is saved whole, under the same empty
        ' and negative-return rules.
        DT_NewPost = CType(Me.fgPost.DataSource, DataView).Table
        If DT_NewPost.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_Post(DT_NewPost)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(部署マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '4. カテゴリマスタに登録
    Private Function Save2Database_M_Category() As FunctionReturn
        Dim DT_NewCategory As DataTable
        Dim retVal As Integer

        ' The category table is saved under the same empty and negative-return rules.
        DT_NewCategory = CType(Me.fgCategory.DataSource, DataView).Table
        If DT_NewCategory.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_Category(DT_NewCategory)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(カテゴリマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '5. サブカテゴリマスタに登録
    Private Function Save2Database_M_SubCategory() As FunctionReturn
        Dim DT_NewSubCategory As DataTable
        Dim retVal As Integer

        ' The merged subcategory list from both import columns is saved here.
        DT_NewSubCategory = CType(Me.fgSubCategory.DataSource, DataView).Table
        If DT_NewSubCategory.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_SubCategory(DT_NewSubCategory)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(サブカテゴリマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '6. カタログに登録
    Private Function Save2Database_M_Catalog() As FunctionReturn
        Dim DT_NewCatalog As DataTable
        Dim retVal As Integer

        ' Catalog rows are saved after all the masters they carry codes for.
        DT_NewCatalog = CType(Me.fgCatalog.DataSource, DataView).Table
        If DT_NewCatalog.Rows.Count = 0 Then
            Return FunctionReturn.Succeeded
        End If
        retVal = M_ADO.ADO_AddNew_M_Catalog(DT_NewCatalog)
        If retVal < 0 Then      '-1は例外発生,-2は開かれているインスタンスの数
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(カタログマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        End If

        Return FunctionReturn.Succeeded
    End Function
    '7. 備品マスタに登録
    Private Function Save2Database_M_Equipment() As FunctionReturn
        Dim RetVal As Integer
        Dim i As Integer
        ' The loop starts at grid row 1, so grid row 0 is not saved. After a full loop, i equals
        ' Rows.Count, so i - 1 is the number of rows saved; for example, Rows.Count 11 saves rows
        ' 1 to 10 and reports 10.
        For i = 1 To Me.fgFormated.Rows.Count - 1
            RetVal = SetData2Class(i)
            ' SetData2Class returns 1 on success and 0 otherwise, so the first failing row stops
            ' the loop. Rows already written stay in the transaction that Save2Database rolls
            ' back.
            If RetVal < 1 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show("登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor.Current = Cursors.Default
                Return FunctionReturn.Failed
            End If
        Next

        MessageBox.Show(CStr(i - 1) & "件 登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        ' This is the only place _dlgRet becomes OK, which FormClosed then hands back to the
        ' caller.
        _dlgRet = Windows.Forms.DialogResult.OK

        Me.Close()
        Return FunctionReturn.Succeeded
    End Function
    ''' <summary>
    ''' Builds one MEMachine from grid row i of fgFormated and adds it as new equipment. Code cells
    ''' that are DBNull or Nothing fall back to 1, category to "ZZZ", and subcategory 1 to "sZZZ",
    ''' the last two also when empty. Fields the import does not carry get fixed defaults. The
    ''' function returns 1 when both the equipment and its additional info are saved, and 0
    ''' otherwise.
    ''' </summary>
    Private Function SetData2Class(ByVal i As Integer) As Integer
        Dim retVal As Integer
        Dim csEquip As New MEMachine

        '初期化
        csEquip.Init()
        'グリッドから読込
        csEquip.IsAddNew = True

        csEquip.管理No = Me.fgFormated.Item(i, "管理No")
        csEquip.カタログコード = Me.fgFormated.Item(i, "カタログコード")
        csEquip.機器名称 = Me.fgFormated.Item(i, "機器名称")
        If IsDBNull(Me.fgFormated.Item(i, "メーカコード")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "メーカコード")) = False Then
            csEquip.メーカーコード = Me.fgFormated.Item(i, "メーカコード")
        Else
            csEquip.メーカーコード = 1
        End If
        If IsDBNull(Me.fgFormated.Item(i, "業者コード")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "業者コード")) = False Then
            csEquip.仕入先コード = Me.fgFormated.Item(i, "業者コード")
        Else
            csEquip.仕入先コード = 1
        End If
        If IsDBNull(Me.fgFormated.Item(i, "カテゴリコード")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "カテゴリコード")) = False AndAlso Me.fgFormated.Item(i, "カテゴリコード") <> "" Then
            csEquip.カテゴリコード = Me.fgFormated.Item(i, "カテゴリコード")
        Else
            ' This "ZZZ" fallback applies only when the code cell itself is null or empty; blank
            ' category names were already given My.Settings.DefaultCategoryCode in
            ' fgFormated_Load.
            csEquip.カテゴリコード = "ZZZ"
        End If
        If IsDBNull(Me.fgFormated.Item(i, "サブカテゴリコード1")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "サブカテゴリコード1")) = False AndAlso Me.fgFormated.Item(i, "サブカテゴリコード1") <> "" Then
            csEquip.サブカテゴリコード1 = Me.fgFormated.Item(i, "サブカテゴリコード1")
        Else
            csEquip.サブカテゴリコード1 = "sZZZ"
        End If
        ' The second subcategory has no default code and stays empty when the cell is null.
        csEquip.サブカテゴリコード2 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "サブカテゴリコード2"))
        If IsDBNull(Me.fgFormated.Item(i, "型式コード")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "型式コード")) = False Then
            csEquip.型式コード = Me.fgFormated.Item(i, "型式コード")
        Else
            csEquip.型式コード = 1
        End If
        csEquip.製造No = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "LotNo／製造No"))
        csEquip.品目分類コード = 0          '未設定=0/医療機器=1/フィルム=2
        csEquip.院内備品番号 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "院内備品No"))
        csEquip.SPD商品コード = ""
        csEquip.JANコード = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "JANコード"))
        csEquip.医療用承認番号 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "医療用承認番号"))
        If IsDBNull(Me.fgFormated.Item(i, "管理部署コード")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "管理部署コード")) = False Then
            csEquip.管理部署コード = Me.fgFormated.Item(i, "管理部署コード")
        Else
            csEquip.管理部署コード = 1
        End If

        ' The deployment department starts out equal to the managing department.
        csEquip.配備部署コード = csEquip.管理部署コード

        csEquip.クラス分類コード = 0        '未設定=0
        csEquip.特定保守管理区分コード = 0  '未定=0
        csEquip.電気容量 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "電気容量"))
        ' A cell that is not a date, or that holds the empty date, is stored as
        ' DATETIME_NothingValue_ADO.
        If IsDate(Me.fgFormated.Item(i, "購入年月日")) = True AndAlso Me.fgFormated.Item(i, "購入年月日") <> Nothing Then
            csEquip.購入年月日 = Me.fgFormated.Item(i, "購入年月日")
        Else
            csEquip.購入年月日 = DATETIME_NothingValue_ADO
        End If
        If IsDBNull(Me.fgFormated.Item(i, "購入価格")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "購入価格")) = False Then
            csEquip.購入価格 = Me.fgFormated.Item(i, "購入価格")
        Else
            csEquip.購入価格 = 0
        End If
        If IsDBNull(Me.fgFormated.Item(i, "定価")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "定価")) = False Then
            csEquip.定価 = Me.fgFormated.Item(i, "定価")
        Else
            csEquip.定価 = 0
        End If
        csEquip.購入者 = "管理者"
        csEquip.購入依頼書存在フラグ = 0
        csEquip.購入依頼年月日 = DATETIME_NothingValue_ADO
        csEquip.購入依頼No = ""
        csEquip.稟議書存在フラグ = 0
        csEquip.稟議書年月日 = ""
        csEquip.稟議書No = ""
        csEquip.廃棄年月日 = ""
        csEquip.マニフェスト存在フラグ = 0
        csEquip.マニフェストNo = ""
        csEquip.年間保守契約有無 = False
        csEquip.年間保守費用 = 0
        csEquip.現運転時間 = 0
        csEquip.n時間運転毎点検 = 0
        csEquip.前回点検時運転時間 = 0
        csEquip.nヶ月毎点検 = 0
        csEquip.前回定期点検実施日 = DATETIME_NothingValue_ADO
        csEquip.資産区分コード = 0
        If IsDBNull(Me.fgFormated.Item(i, "耐用年数")) = False AndAlso IsNothing(Me.fgFormated.Item(i, "耐用年数")) = False Then
            csEquip.耐用年数 = Me.fgFormated.Item(i, "耐用年数")
        Else
            csEquip.耐用年数 = 0
        End If
        csEquip.ステータス = enmステータス.待機中
        csEquip.メーカ修理中フラグ = 0
        csEquip.ステータス開始日 = Now
        csEquip.備考 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "備考"))
        ' The registrant is the logged-in user taken from LOGINInfo.
        csEquip.登録者ユーザコード = LOGINInfo.UserCode

        ' The ten additional-info values are read from grid columns named by the Additionalinfo
        ' captions, so those captions must match the import's column names. The values are keyed
        ' by the equipment's 管理No.
        Dim AIV As typAddtionalInfo
        AIV.EquipNo = csEquip.管理No
        AIV.AdditionalInfoValue1 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption1))
        AIV.AdditionalInfoValue2 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption2))
        AIV.AdditionalInfoValue3 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption3))
        AIV.AdditionalInfoValue4 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption4))
        AIV.AdditionalInfoValue5 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption5))
        AIV.AdditionalInfoValue6 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption6))
        AIV.AdditionalInfoValue7 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption7))
        AIV.AdditionalInfoValue8 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption8))
        AIV.AdditionalInfoValue9 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption9))
        AIV.AdditionalInfoValue10 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, Additionalinfo.AdditionalInfoCaption10))
        csEquip.汎用項目 = AIV

        ' A return of 0 from ADO_UpdateEquip counts as success, and additional info is written
        ' only after the equipment row.
        retVal = ADO_UpdateEquip(csEquip, enm貸出記録の状態遷移.変化なし, False)
        If retVal = 0 Then
            retVal = ADO_SetAdditionalInfoValue(csEquip.汎用項目)        '汎用項目の登録(布石)
            If retVal = 0 Then
                ' The result is turned into 1 because Save2Database_M_Equipment treats any value
                ' below 1 as failure.
                retVal = 1
            Else
                MessageBox.Show("汎用項目の登録に失敗しました。", "登録時エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                retVal = 0
            End If
        Else
            retVal = 0
        End If

        Return retVal

    End Function
    ''' <summary>
    ''' Save2Database commits only when every save step returns Succeeded.
    ''' </summary>
    Public Enum FunctionReturn
        'VBでは列挙は0開始
        Succeeded   '= 0
        Failed      '= 1
    End Enum

End Class
