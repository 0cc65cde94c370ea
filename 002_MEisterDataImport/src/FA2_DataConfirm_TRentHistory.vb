''' <summary>
''' Loads imported rental-history rows, looks up the master codes they refer to, and saves them as
''' rental records inside one database transaction. The caller sets FormSource before the form
''' loads. On load, each Extraction_* method takes the distinct values of one imported column,
''' passes them to an ADO_GetDT_New* call and binds the result to its own grid. fgFormated_Load then
''' builds the final table, using GetCodeByName to read codes back out of those grids. On
''' confirmation, Save2Database registers the post and disease masters first, then one rental record
''' per fgFormated row, and commits only if every step succeeded.
''' </summary>
Public Class FA2_DataConfirm_TRentHistory

#Region "定数定義"
    ''' <summary>
    ''' Result code shared by the Save2Database_* steps: Succeeded is 0 and Failed is 1, and
    ''' Save2Database rolls back whenever a step returns Failed.
    ''' </summary>
    Public Enum FunctionReturn As Integer
        Succeeded = 0
        Failed = 1
    End Enum
#End Region

#Region "変数定義"
    ''' <summary>
    ''' Holds the imported rows. The extraction steps and fgFormated_Load all read from it, so it
    ''' must be assigned before the form's Load event fires.
    ''' </summary>
    Private _FormSource As DataTable = Nothing
    ''' <summary>
    ''' Starts as Cancel and becomes OK only after every rental row has been added, so closing
    ''' through the back button or after a failure reports Cancel.
    ''' </summary>
    Private _dlgRet As DialogResult = DialogResult.Cancel
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' The setter also binds the rows to fgOriginal and shows their count. It reads DefaultView and
    ''' Rows straight away, so the value must not be Nothing.
    ''' </summary>
    Property FormSource() As DataTable
        Get
            Return _FormSource
        End Get
        Set(ByVal value As DataTable)
            _FormSource = value
            Me.fgOriginal.DataSource = _FormSource.DefaultView
            Me.tsslblInfo.Text = CMN_GetRecordCountMessage(_FormSource.Rows.Count)
        End Set
    End Property
#End Region

#Region "イベント定義"
    ''' <summary>
    ''' Copies _dlgRet into DialogResult on every close, so the caller sees OK only when
    ''' Save2Database_T_RentHistory has set it.
    ''' </summary>
    Private Sub FA2_DataConfirm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.DialogResult = _dlgRet
    End Sub
    ''' <summary>
    ''' Builds all the derived grids as soon as the form loads, using the table already assigned
    ''' through FormSource.
    ''' </summary>
    Private Sub FA2_DataConfirm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormSource_Regularization()
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.Close()
    End Sub
#End Region

#Region "データ処理"
    ''' <summary>
    ''' The extractions must run before fgFormated_Load, because GetCodeByName resolves codes from
    ''' the tables bound to fgEquipment, fgDispPost, fgRentUser, fgReturnUser and fgDisease.
    ''' </summary>
    Private Sub FormSource_Regularization()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Extraction_Equipment()
        Extraction_Post()
        Extraction_RentUser()
        Extraction_ReturnUser()
        Extraction_Disease()

        fgFormated_Load()

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    Private Sub Extraction_Equipment()
        ' ToTable with distinct set to True keeps one row per 管理No. For example, rows with 管理No A,
        ' A, B give a two-row table. GetCodeByName later filters the bound result by 管理No and
        ' reads the equipment columns by name, so the result must carry those columns.
        Dim dv As DataView = New DataView(_FormSource)

        'NewEquipTable(新規機器がある場合の抽出)
        Dim dt As DataTable = dv.ToTable("EquipNoTable", True, "管理No")

        Dim NewData As DataTable = ADO_GetDT_NewEquipment(dt)

        Me.fgEquipment.DataSource = NewData.DefaultView
    End Sub
    Private Sub Extraction_Post()
        Dim dv As DataView = New DataView(_FormSource)
        ' One row per distinct lending post name. GetCodeByName filters the bound result on 部署名
        ' and returns its 部署コード.
        Dim dt As DataTable = dv.ToTable("PostTable", True, "貸出先部署名")

        Dim NewData As DataTable = ADO_GetDT_NewPost(dt, True)

        Me.fgDispPost.DataSource = NewData.DefaultView
    End Sub
    Private Sub Extraction_RentUser()
        Dim dv As DataView = New DataView(_FormSource)
        ' One row per distinct lending staff name. GetCodeByName filters the bound result on ユーザ名
        ' and returns ユーザコード.
        Dim dt As DataTable = dv.ToTable("RentUserTable", True, "貸出担当者名")

        Dim NewData As DataTable = ADO_GetDT_NewUser(dt, True)

        Me.fgRentUser.DataSource = NewData.DefaultView
    End Sub
    Private Sub Extraction_ReturnUser()
        Dim dv As DataView = New DataView(_FormSource)
        ' Same lookup shape as the lending staff, but fed from the return-staff column and called
        ' with False instead of True.
        Dim dt As DataTable = dv.ToTable("ReturnUserTable", True, "返却担当者名")

        Dim NewData As DataTable = ADO_GetDT_NewUser(dt, False)

        Me.fgReturnUser.DataSource = NewData.DefaultView
    End Sub
    Private Sub Extraction_Disease()
        Dim dv As DataView = New DataView(_FormSource)
        ' One row per distinct disease name. GetCodeByName filters the bound result on 感染症名 and
        ' returns 感染症コード.
        Dim dt As DataTable = dv.ToTable("DiseaseTable", True, "感染症名")

        Dim NewData As DataTable = ADO_GetDT_NewDisease(dt)

        Me.fgDisease.DataSource = NewData.DefaultView
    End Sub
    ''' <summary>
    ''' Builds a new table whose column layout follows the order of the source columns. Only the
    ''' columns named in the first Select are kept, and the rows are then filled from the source and
    ''' the lookup grids. The result replaces fgFormated's data source.
    ''' </summary>
    Private Sub fgFormated_Load()
        Dim dt As DataTable = New DataTable
        Dim dr As DataRow
        Dim strColName As String
        Dim objCode

        '列定義
        For i = 0 To _FormSource.Columns.Count - 1
            ' A source column not named here gets no column at all, so its values never reach the
            ' saved records.
            Select Case _FormSource.Columns(i).ColumnName
                Case "管理No"
                    ' 管理No is followed by 25 equipment columns. None of them come from the import;
                    ' each is filled per row from the fgEquipment lookup.
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)
                    strColName = "親管理No" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "SPD商品コード" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "院内備品No" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "機器名称" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "機器画像パス" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "カテゴリコード" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "カテゴリ名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "サブカテゴリコード1" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "サブカテゴリ名1" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "サブカテゴリコード2" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "サブカテゴリ名2" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "型式コード" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "型式名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "型式内連番" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "製造番号" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "仕入先コード" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "仕入先名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "仕入先カナ名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "メーカコード" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "メーカ名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "カナメーカ名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "管理部署コード" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "管理部署名" : dt.Columns.Add(strColName, GetType(String))
                    strColName = "ステータスコード" : dt.Columns.Add(strColName, GetType(Integer))
                    strColName = "ステータス名" : dt.Columns.Add(strColName, GetType(String))

                Case "貸出先部署名"
                    ' Each code column is added immediately before its name column. The record
                    ' loop reads the name at index c + 1, so the two columns must stay adjacent
                    ' and in this order.
                    strColName = "貸出先部署コード" : dt.Columns.Add(strColName, GetType(Int64))
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "貸出開始日時"
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "返却予定日"
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "返却日時"
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "貸出担当者名"
                    strColName = "貸出担当者コード" : dt.Columns.Add(strColName, GetType(Int64))
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "返却担当者名"
                    strColName = "返却担当者コード" : dt.Columns.Add(strColName, GetType(Int64))
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case "感染症名"
                    strColName = "感染症コード" : dt.Columns.Add(strColName, GetType(Int64))
                    dt.Columns.Add(_FormSource.Columns(i).ColumnName, _FormSource.Columns(i).DataType)

                Case Else
                    'do nothing

            End Select
        Next

        'レコード定義
        For r = 0 To _FormSource.Rows.Count - 1
            ' Fills one new row per source row, walking the new table's columns left to right.
            dr = dt.NewRow
            For c = 0 To dt.Columns.Count - 1
                Select Case dt.Columns(c).ColumnName
                    Case "管理No"
                        ' 管理No is written before the equipment columns that follow it, because
                        ' they look up dr("管理No") from this same row.
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case "親管理No", "SPD商品コード", "院内備品No", "機器名称", "機器画像パス", _
                         "カテゴリコード", "カテゴリ名", "サブカテゴリコード1", "サブカテゴリ名1", _
                         "サブカテゴリコード2", "サブカテゴリ名2", "型式コード", "型式名", "型式内連番", _
                         "製造番号", "仕入先コード", "仕入先名", "仕入先カナ名", "メーカコード", "メーカ名", _
                         "カナメーカ名", "管理部署コード", "管理部署名", "ステータスコード", "ステータス名"
                        ' For equipment, GetCodeByName returns the named column of the matching
                        ' fgEquipment row, so each of the 25 columns triggers its own filtered
                        ' lookup.
                        objCode = GetCodeByName(dr("管理No"), enmMasterName.M_Equipment, "", -1, -1, dt.Columns(c).ColumnName)
                        dr(c) = objCode

                    Case "貸出先部署コード"
                        ' The name is read from the next column. An empty name makes GetCodeByName
                        ' return 1 for posts, so CLng stores 1.
                        objCode = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(r)(dt.Columns(c + 1).ColumnName)), enmMasterName.M_Post))
                        dr(c) = objCode

                    Case "貸出先部署名"
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case "貸出開始日時"
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case "返却予定日", "返却日時"
                        Dim dtVal As Date = CMN_DBNull2ZeroDt(_FormSource.Rows(r)(dt.Columns(c).ColumnName))
                        ' DateTime.MinValue, or DBNull for a column left unmapped, marks a missing date.
                        ' It is stored as DBNull, and SetData2Class then stores
                        ' DATETIME_NothingValue_ADO in its place.
                        If dtVal = DateTime.MinValue Then
                            dr(c) = DBNull.Value
                        Else
                            dr(c) = dtVal
                        End If

                    Case "貸出担当者コード"
                        ' An empty lending staff name yields the default code 1 from
                        ' GetCodeByName.
                        objCode = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(r)(dt.Columns(c + 1).ColumnName)), enmMasterName.M_RentUser))
                        dr(c) = objCode

                    Case "貸出担当者名"
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case "返却担当者コード"
                        ' An empty return staff name yields -1 instead, which differs from the
                        ' lending staff default.
                        objCode = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(r)(dt.Columns(c + 1).ColumnName)), enmMasterName.M_ReturnUser))
                        dr(c) = objCode

                    Case "返却担当者名"
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case "感染症コード"
                        ' An empty disease name yields -1 from GetCodeByName.
                        objCode = CLng(GetCodeByName(CMN_DBNull2ZeroStr(_FormSource.Rows(r)(dt.Columns(c + 1).ColumnName)), enmMasterName.M_Disease))
                        dr(c) = objCode

                    Case "感染症名"
                        dr(c) = _FormSource.Rows(r)(dt.Columns(c).ColumnName)

                    Case Else
                        dr(c) = CMN_DBNull2ZeroStr(_FormSource.Rows(r)(dt.Columns(c).ColumnName))

                End Select
            Next

            dt.Rows.Add(dr)
        Next

        ' SetData2Class reads this grid by row and column name when saving.
        Me.fgFormated.DataSource = dt.DefaultView
    End Sub
    ''' <summary>
    ''' Works on the table already bound to fgFormated, so fgFormated_Load must have run first. It
    ''' copies every column and adds a カタログコード column just before 機器名称. 購入年月日 goes through
    ''' CMN_DBNull2ZeroDt, and every other copied value goes through CMN_DBNull2ZeroStr.
    ''' </summary>
    Private Sub fgFormated_Load2()
        Dim dtOriginal As DataTable = CType(Me.fgFormated.DataSource, DataView).Table
        Dim dt As DataTable = New DataTable
        Dim dr As DataRow
        Dim strColName As String
        Dim objCode As Int64

        '列定義
        For i = 0 To dtOriginal.Columns.Count - 1
            Select Case dtOriginal.Columns(i).ColumnName
                Case "機器名称"
                    strColName = "カタログコード" : dt.Columns.Add(strColName, GetType(Int64))
                    dt.Columns.Add(dtOriginal.Columns(i).ColumnName, dtOriginal.Columns(i).DataType)

                Case Else
                    dt.Columns.Add(dtOriginal.Columns(i).ColumnName, dtOriginal.Columns(i).DataType)

            End Select
        Next

        'レコード定義
        For r = 0 To dtOriginal.Rows.Count - 1
            dr = dt.NewRow
            For c = 0 To dt.Columns.Count - 1
                Select Case dt.Columns(c).ColumnName
                    Case "カタログコード"
                        objCode = GetCodeByName(CMN_DBNull2ZeroStr(dtOriginal.Rows(r)(dt.Columns(c + 1).ColumnName)), enmMasterName.M_Catalog, "", CLng(dtOriginal.Rows(r)("メーカコード")), CLng(dtOriginal.Rows(r)("型式コード")))
                        dr(c) = objCode

                    Case "購入年月日"
                        dr(c) = CMN_DBNull2ZeroDt(dtOriginal.Rows(r)(dt.Columns(c).ColumnName))

                    Case Else
                        dr(c) = CMN_DBNull2ZeroStr(dtOriginal.Rows(r)(dt.Columns(c).ColumnName))

                End Select
            Next

            dt.Rows.Add(dr)
        Next

        Me.fgFormated.DataSource = dt.DefaultView
    End Sub
    ''' <summary>
    ''' Returns an Object, since no As clause is given. For a non-empty name it filters the grid
    ''' table chosen by Master and returns either the requested equipment field or the first
    ''' distinct code. For an empty name it returns a fixed default without touching any grid.
    ''' </summary>
    Private Function GetCodeByName(ByVal Name As String, ByVal Master As enmMasterName, Optional ByVal MakerName As String = "", Optional ByVal MakerCode As Long = -1, Optional ByVal ModelCode As Long = -1, Optional ByVal EquipField As String = "")
        Dim dt As DataTable
        Dim dv As DataView
        Dim dtSub As DataTable

        If Name <> "" Then
            Select Case Master
                Case enmMasterName.M_Equipment : dt = CType(Me.fgEquipment.DataSource, DataView).Table
                Case enmMasterName.M_Post : dt = CType(Me.fgDispPost.DataSource, DataView).Table
                Case enmMasterName.M_RentUser : dt = CType(Me.fgRentUser.DataSource, DataView).Table
                Case enmMasterName.M_ReturnUser : dt = CType(Me.fgReturnUser.DataSource, DataView).Table
                Case enmMasterName.M_Disease : dt = CType(Me.fgDisease.DataSource, DataView).Table
            End Select
            dv = New DataView(dt)

            Select Case Master
                ' Single quotes are doubled so that a name containing a quote stays one literal.
                ' For example, 3'F becomes the filter 部署名 = '3''F' in the post case.
                Case enmMasterName.M_Equipment : dv.RowFilter = "管理No = '" & Name.Replace("'", "''") & "'"
                Case enmMasterName.M_Post : dv.RowFilter = "部署名 = '" & Name.Replace("'", "''") & "'"
                Case enmMasterName.M_RentUser : dv.RowFilter = "ユーザ名 = '" & Name.Replace("'", "''") & "'"
                Case enmMasterName.M_ReturnUser : dv.RowFilter = "ユーザ名 = '" & Name.Replace("'", "''") & "'"
                Case enmMasterName.M_Disease : dv.RowFilter = "感染症名 = '" & Name.Replace("'", "''") & "'"
            End Select

            Select Case Master
                ' Equipment keeps whole rows so that any field can be read. The other masters keep
                ' only the distinct code column, so several matching rows with the same code
                ' collapse into one.
                Case enmMasterName.M_Equipment : dtSub = dv.ToTable()
                Case enmMasterName.M_Post : dtSub = dv.ToTable("", True, "部署コード")
                Case enmMasterName.M_RentUser : dtSub = dv.ToTable("", True, "ユーザコード")
                Case enmMasterName.M_ReturnUser : dtSub = dv.ToTable("", True, "ユーザコード")
                Case enmMasterName.M_Disease : dtSub = dv.ToTable("", True, "感染症コード")
            End Select

            Dim objVal
            ' Only the first matching row is used. For equipment the column comes from EquipField;
            ' otherwise it is the single code column.
            If Master = enmMasterName.M_Equipment Then
                objVal = dtSub.Rows(0)(EquipField)
            Else
                objVal = dtSub.Rows(0)(0)
            End If

            Return objVal
        Else
            ' Defaults for an empty name: 1 for lending staff, posts and equipment; -1 for return
            ' staff and disease.
            Select Case Master
                Case enmMasterName.M_RentUser : Return 1
                Case enmMasterName.M_ReturnUser : Return -1
                Case enmMasterName.M_Disease : Return -1
                Case Else : Return 1
            End Select
        End If
    End Function
#End Region

#Region "登録"
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Only an explicit Yes starts the save; No leaves the form open with nothing written.
        Dim ret As DialogResult = MessageBox.Show("読み込んだ一覧を登録しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If ret <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Save2Database()
    End Sub
    ''' <summary>
    ''' Runs all writes inside the GdbTX transaction opened on GdbCONN. The order is post master,
    ''' then disease master, then rental rows, so that the new master rows are already written
    ''' inside the transaction before the rental rows are added.
    ''' </summary>
    Private Sub Save2Database()
        Dim objTmp As FunctionReturn

        Cursor.Current = Cursors.WaitCursor

        '▽トランザクションの開始
        GdbTX = GdbCONN.BeginTransaction

        Try
            '****************************************
            '未登録のマスタ情報をデータベースに登録
            '****************************************
            '部署
            objTmp = Save2Database_M_Post()
            ' Any failed step jumps straight to the rollback label and skips everything after it.
            If objTmp = FunctionReturn.Failed Then GoTo RollBack

            '病名
            objTmp = Save2Database_M_Disease()
            If objTmp = FunctionReturn.Failed Then GoTo RollBack

            '****************************************
            'データベースへの登録
            '****************************************
            objTmp = Save2Database_T_RentHistory()
            ' Adds the rental rows. On success this step has already shown the count message and
            ' closed the form before the commit below runs.
            If objTmp = FunctionReturn.Failed Then GoTo RollBack

            '****************************************
            'トランザクション終了(Commit)
            '****************************************
            Cursor.Current = Cursors.Default
            Cursor.Current = Cursors.WaitCursor

            ' The commit happens only when the last step reported Succeeded.
            If objTmp = FunctionReturn.Succeeded Then GdbTX.Commit() Else GoTo RollBack

            Cursor.Current = Cursors.Default

            ' Leaving here skips the RollBack label, which would otherwise run after the commit.
            Exit Sub
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            ' After the error message, control falls out of the Catch into RollBack, so an
            ' exception undoes every write made so far.
            MessageBox.Show("登録に失敗しました。" & vbCrLf & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

' Reached by GoTo from a failed step or by falling through after the Catch block.
RollBack:
        '▽トランザクションの終了(Rollback)
        GdbTX.Rollback()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same pattern as the other master saves: an empty table succeeds without a database call, and
    ''' a negative result from ADO_AddNew_M_Maker shows an error and returns Failed.
    ''' </summary>
    Private Function Save2Database_M_Maker() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgEquipment.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Maker(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(メーカマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    Private Function Save2Database_M_Model() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgDispPost.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Model(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(型式マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    Private Function Save2Database_M_Supplier() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgRentUser.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Supplier(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(業者マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    ''' <summary>
    ''' An empty lookup table means no new posts and returns Succeeded with no database call. A
    ''' negative result from ADO_AddNew_M_Post is the only failure; zero or a positive value counts
    ''' as success.
    ''' </summary>
    Private Function Save2Database_M_Post() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgDispPost.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Post(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(部署マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    ''' <summary>
    ''' Uses the same rule as the post master save, applied to the table bound to fgDisease and
    ''' ADO_AddNew_M_Disease.
    ''' </summary>
    Private Function Save2Database_M_Disease() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgDisease.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Disease(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(病名マスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    ''' <summary>
    ''' Adds one rental record per fgFormated row and stops at the first failure, which leads
    ''' Save2Database to roll back every row added before it.
    ''' </summary>
    Private Function Save2Database_T_RentHistory() As FunctionReturn
        Dim lngRet As Integer
        Dim i As Integer

        ' Rows are read from index 1 up to Rows.Count - 1, so row 0 is never saved.
        For i = 1 To Me.fgFormated.Rows.Count - 1
            lngRet = SetData2Class(i)
            If lngRet < 1 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show("登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return FunctionReturn.Failed
            End If
        Next

        ' A VB For loop leaves i one past its upper bound, so i - 1 equals the rows saved. For
        ' example, Rows.Count = 6 runs i from 1 to 5, ends with i = 6 and reports 5件. With
        ' Rows.Count = 1 the loop does not run and the message reports 0件.
        MessageBox.Show((i - 1).ToString & "件 登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Sets OK before Close so that the FormClosed handler passes it on to the caller.
        _dlgRet = System.Windows.Forms.DialogResult.OK
        Me.Close()

        Return FunctionReturn.Succeeded
    End Function
    Private Function Save2Database_M_Category() As FunctionReturn
        Dim dt As DataTable = CType(Me.fgDisease.DataSource, DataView).Table
        If dt.Rows.Count = 0 Then Return FunctionReturn.Succeeded

        Dim ret As Integer = ADO_AddNew_M_Category(dt)
        If ret < 0 Then
            Cursor.Current = Cursors.Default
            MessageBox.Show("登録に失敗しました。(カテゴリマスタの登録)", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Cursor.Current = Cursors.Default
            Return FunctionReturn.Failed
        Else
            Return FunctionReturn.Succeeded
        End If
    End Function
    Private Function Save2Database_M_Equipment() As FunctionReturn
        Dim lngRet As Integer
        Dim i As Integer

        For i = 1 To Me.fgFormated.Rows.Count - 1
            lngRet = SetData2Class(i)
            If lngRet < 1 Then
                Cursor.Current = Cursors.Default
                MessageBox.Show("登録に失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor.Current = Cursors.Default
                Return FunctionReturn.Failed
            End If
        Next

        MessageBox.Show((i - 1).ToString & "件 登録しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
        _dlgRet = System.Windows.Forms.DialogResult.OK
        Me.Close()

        Return FunctionReturn.Succeeded
    End Function
    ''' <summary>
    ''' Copies row i of fgFormated into a new Params_RentHistory and adds it with
    ''' ADO_AddNew_T_RentHistory. It returns that call's result, which the caller treats as failure
    ''' when below 1.
    ''' </summary>
    Private Function SetData2Class(ByVal i As Integer) As Integer
        Dim objParam_RentHistory As New Params_RentHistory
        Dim lngRet As Integer

        objParam_RentHistory.Init()
        objParam_RentHistory.IsAddNew = True
        ' Each value is read from the grid by column name, so every column built by
        ' fgFormated_Load must be present under the same name.
        objParam_RentHistory.EquipCode = Me.fgFormated.Item(i, "管理No")
        objParam_RentHistory.ParentCode = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "親管理No"))
        objParam_RentHistory.SPD_CommodityCode = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "SPD商品コード"))
        objParam_RentHistory.BihinNo = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "院内備品No"))
        objParam_RentHistory.EquipName = Me.fgFormated.Item(i, "機器名称")
        objParam_RentHistory.EquipPict = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "機器画像パス"))
        objParam_RentHistory.CategoryCode = Me.fgFormated.Item(i, "カテゴリコード")
        objParam_RentHistory.CategoryName = Me.fgFormated.Item(i, "カテゴリ名")
        objParam_RentHistory.CategoryCodeSub1 = Me.fgFormated.Item(i, "サブカテゴリコード1")
        objParam_RentHistory.CategoryNameSub1 = Me.fgFormated.Item(i, "サブカテゴリ名1")
        objParam_RentHistory.CategoryCodeSub2 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "サブカテゴリコード2"))
        objParam_RentHistory.CategoryNameSub2 = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "サブカテゴリ名2"))
        objParam_RentHistory.ModelCode = CStr(Me.fgFormated.Item(i, "型式コード"))
        objParam_RentHistory.Model = CStr(Me.fgFormated.Item(i, "型式名"))
        objParam_RentHistory.SeqNo = CInt(Me.fgFormated.Item(i, "型式内連番"))
        objParam_RentHistory.LotNo = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "製造番号"))
        objParam_RentHistory.SupplierCode = CInt(Me.fgFormated.Item(i, "仕入先コード"))
        objParam_RentHistory.SupplierName = Me.fgFormated.Item(i, "仕入先名")
        objParam_RentHistory.SupplierKana = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "仕入先カナ名"))
        objParam_RentHistory.MakerCode = CLng(Me.fgFormated.Item(i, "メーカコード"))
        objParam_RentHistory.MakerName = Me.fgFormated.Item(i, "メーカ名")
        objParam_RentHistory.MakerKana = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "カナメーカ名"))
        objParam_RentHistory.ManagementPostCode = CInt(Me.fgFormated.Item(i, "管理部署コード"))
        objParam_RentHistory.ManagementPostName = CStr(Me.fgFormated.Item(i, "管理部署名"))
        objParam_RentHistory.DispositionPostCode = CStr(Me.fgFormated.Item(i, "貸出先部署コード"))
        objParam_RentHistory.DispositionPostName = CStr(Me.fgFormated.Item(i, "貸出先部署名"))
        objParam_RentHistory.StatusCode = CInt(Me.fgFormated.Item(i, "ステータスコード"))
        objParam_RentHistory.StatusName = CStr(Me.fgFormated.Item(i, "ステータス名"))
        objParam_RentHistory.DateOfRent = CDate(Me.fgFormated.Item(i, "貸出開始日時"))
        ' A cell that is not a date, such as the DBNull that fgFormated_Load stores for a missing
        ' date, gets DATETIME_NothingValue_ADO instead.
        If IsDate(Me.fgFormated.Item(i, "返却予定日")) AndAlso Me.fgFormated.Item(i, "返却予定日") <> Nothing Then
            objParam_RentHistory.DateOfReturnExp = CDate(Me.fgFormated.Item(i, "返却予定日"))
        Else
            objParam_RentHistory.DateOfReturnExp = M_Definition.DATETIME_NothingValue_ADO
        End If
        objParam_RentHistory.UserCode = CInt(Me.fgFormated.Item(i, "貸出担当者コード"))
        objParam_RentHistory.UserName = CStr(Me.fgFormated.Item(i, "貸出担当者名"))
        ' Return details are filled only when 返却日時 holds a date. Otherwise the record is marked
        ' not returned, with return staff code -1 and an empty name.
        If IsDate(Me.fgFormated.Item(i, "返却日時")) AndAlso Me.fgFormated.Item(i, "返却日時") <> Nothing Then
            objParam_RentHistory.DateOfReturn = CDate(Me.fgFormated.Item(i, "返却日時"))
            objParam_RentHistory.ReturnedFlag = True
            objParam_RentHistory.UserCode_Return = CInt(Me.fgFormated.Item(i, "返却担当者コード"))
            objParam_RentHistory.UserName_Return = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "返却担当者名"))
        Else
            objParam_RentHistory.DateOfReturn = M_Definition.DATETIME_NothingValue_ADO
            objParam_RentHistory.ReturnedFlag = False
            objParam_RentHistory.UserCode_Return = -1
            objParam_RentHistory.UserName_Return = ""
        End If
        objParam_RentHistory.Memo = "(貸出履歴のインポート)"
        ' A missing disease code is stored as -1 with an empty name.
        If Not IsDBNull(Me.fgFormated.Item(i, "感染症コード")) AndAlso Not IsNothing(Me.fgFormated.Item(i, "感染症コード")) Then
            objParam_RentHistory.DiseaseCode = CInt(Me.fgFormated.Item(i, "感染症コード"))
            objParam_RentHistory.DiseaseName = CMN_DBNull2ZeroStr(Me.fgFormated.Item(i, "感染症名"))
        Else
            objParam_RentHistory.DiseaseCode = -1
            objParam_RentHistory.DiseaseName = ""
        End If

        ' The result goes back unchanged to Save2Database_T_RentHistory, which checks it against
        ' 1.
        lngRet = ADO_AddNew_T_RentHistory(objParam_RentHistory)

        Return lngRet
    End Function
#End Region

End Class
