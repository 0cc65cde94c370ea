' Lets the user pick a workbook, load one of its sheets into the grid fg, and map each equipment
' master field to a sheet column through one combobox per field. fg_LoadExcel reads the file,
' checks the headers and cell values, fills the comboboxes from header row 0, and may restore a
' mapping saved for the same path. btnNext_Click copies the chosen columns into a DataTable
' through fg_Set2DataTable and checks it with IsValid. It then saves the mapping and hands the
' table to FA2_DataConfirm. Combobox item 0 means "not mapped", so item k+1 stands for grid column
' k throughout.
Imports C1.Win.C1FlexGrid

''' <summary>
''' The form's mapping state lives in its controls. Each combobox's SelectedIndex is the chosen
''' column, and each combobox's Tag holds the label of the master field it feeds. No separate model
''' object keeps these choices between loads; only the saved mapping file does.
''' </summary>
Public Class FA1_FileSelect_MEquipment
    ''' <summary>
    ''' Set to False only in the constructor and to True near the end of fg_LoadExcel. It becomes
    ''' True even when the loaded sheet failed its checks. ContextMenuStrip1_Opening reads it to
    ''' keep the half-width conversion menu closed until a sheet is in the grid.
    ''' </summary>
    Private _GridLoaded As Boolean

    Sub New()
        InitializeComponent()
        ' Starting with no path, an empty grid and a blank status means fg_LoadExcel finds no file
        ' and returns quietly until a path is browsed for or typed.
        Me.txtImportFile.Text = ""
        Me.fg.DataSource = Nothing
        Me.tsslblInfo.Text = ""

        ' The Tag links tie each mapping combobox to the label of its master field. btnNext_Click
        ' casts the Tag to Label to paint a missing required field magenta, and
        ' cboExcel_SelectedIndexChanged casts it to recolor on every change. A new mapping
        ' combobox therefore needs its Tag set here and its SelectedIndexChanged added to that
        ' handler, or the cast finds nothing to color.
        Me.cboEquipNo_Excel.Tag = Me.lblEquipNo_MEister
        Me.cboEquipName_Excel.Tag = Me.lblEquipName_MEister
        Me.cboMakerName_Excel.Tag = Me.lblMakerName_MEister
        Me.cboModelName_Excel.Tag = Me.lblModelName_MEister
        Me.cboLotNo_Excel.Tag = Me.lblLotNo_MEister
        Me.cboSupplierName_Excel.Tag = Me.lblSupplierName_MEister
        Me.cboMangPostName_Excel.Tag = Me.lblMangPostName_MEister
        Me.cboCategoryName_Excel.Tag = Me.lblCategoryName_MEister
        Me.cboSubCategoryName1_Excel.Tag = Me.lblSubCategoryName1_MEister
        Me.cboSubCategoryName2_Excel.Tag = Me.lblSubCategoryName2_MEister
        Me.cboBihinNo_Excel.Tag = Me.lblBihinNo_MEister
        Me.cboJanCode_Excel.Tag = Me.lblJanCode_MEister
        Me.cboApprovalNo_Excel.Tag = Me.lblApprovalNo_MEister
        Me.cboCapacitance_Excel.Tag = Me.lblCapacitance_MEister
        Me.cboDateOfPurchase_Excel.Tag = Me.lblDateOfPurchase_MEister
        Me.cboPurchasePrice_Excel.Tag = Me.lblPurchasePrice_MEister
        Me.cboFixedPrice_Excel.Tag = Me.lblFixedPrice_MEister
        Me.cboLife_Excel.Tag = Me.lblLife_MEister
        Me.cboMemo_Excel.Tag = Me.lblMemo_MEister
        Me.cboAdditionalInfo_Excel1.Tag = Me.lblAdditionalInfo_MEister1
        Me.cboAdditionalInfo_Excel2.Tag = Me.lblAdditionalInfo_MEister2
        Me.cboAdditionalInfo_Excel3.Tag = Me.lblAdditionalInfo_MEister3
        Me.cboAdditionalInfo_Excel4.Tag = Me.lblAdditionalInfo_MEister4
        Me.cboAdditionalInfo_Excel5.Tag = Me.lblAdditionalInfo_MEister5
        Me.cboAdditionalInfo_Excel6.Tag = Me.lblAdditionalInfo_MEister6
        Me.cboAdditionalInfo_Excel7.Tag = Me.lblAdditionalInfo_MEister7
        Me.cboAdditionalInfo_Excel8.Tag = Me.lblAdditionalInfo_MEister8
        Me.cboAdditionalInfo_Excel9.Tag = Me.lblAdditionalInfo_MEister9
        Me.cboAdditionalInfo_Excel10.Tag = Me.lblAdditionalInfo_MEister10
        ' Must run before any Next click. fg_Set2DataTable names ten of its DataTable columns
        ' after the captions this call loads into Additionalinfo, and it writes each row's extra
        ' values by those same captions.
        GeneralItemCaption_Load()

        ' Next stays disabled until fg_LoadExcel loads a sheet that passes both IsValidExcel and
        ' IsExcelCheck. Every later failure or exception in that method disables it again.
        Me.btnNext.Enabled = False
        _GridLoaded = False
    End Sub

    ''' <summary>検索ボタンクリック時処理</summary>
    Private Sub btnFileBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileBrowse.Click
        ' The dialog opens in the folder of the current path when that file exists, and on the
        ' desktop otherwise. It offers .xlsx first and .xls second.
        Dim dlgOpenFile As New OpenFileDialog
        Dim FileName As String

        With dlgOpenFile
            .Title = "インポートするファイルを選択してください。（機器マスタ）"
            .Filter = "Excel ブック (*.xlsx)|*.xlsx|Excel 97-2003 ブック (*.xls)|*.xls"
            'ファイル名が設定されている場合、ファイル名からディレクトリ部分を抽出
            If IO.File.Exists(txtImportFile.Text) Then
                .InitialDirectory = System.IO.Path.GetDirectoryName(txtImportFile.Text)
            Else
                .InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            End If
            ' Cancelling returns before the text box is touched, so the current path, grid and
            ' mappings stay as they were.
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            Else
                FileName = .FileName
            End If
        End With

        'ファイル名テキストボックス設定
        Me.txtImportFile.Text = FileName

        ' Loading starts at once. fg_LoadExcel may still ask which sheet to use, and cancelling
        ' that dialog leaves the old grid in place while the new path stays in the text box.
        fg_LoadExcel()
    End Sub

    ''' <summary>再表示ボタンクリック時処理</summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        ' Every selection is captured before reloading, because fg_LoadExcel refills the
        ' comboboxes through ComboBoxes_Load or empties them through ComboBoxes_Clear. Either way
        ' the user's current mapping is lost unless it is put back afterwards.
        Dim intEquipNo_ComboBoxIndex As Integer = Me.cboEquipNo_Excel.SelectedIndex
        Dim intEquipName_ComboBoxIndex As Integer = Me.cboEquipName_Excel.SelectedIndex
        Dim intMakerName_ComboBoxIndex As Integer = Me.cboMakerName_Excel.SelectedIndex
        Dim intModelName_ComboBoxIndex As Integer = Me.cboModelName_Excel.SelectedIndex
        Dim intLotNo_ComboBoxIndex As Integer = Me.cboLotNo_Excel.SelectedIndex
        Dim intSupplierName_ComboBoxIndex As Integer = Me.cboSupplierName_Excel.SelectedIndex
        Dim intMangPostName_ComboBoxIndex As Integer = Me.cboMangPostName_Excel.SelectedIndex
        Dim intCategoryName_ComboBoxIndex As Integer = Me.cboCategoryName_Excel.SelectedIndex
        Dim intSubCategoryName1_ComboBoxIndex As Integer = Me.cboSubCategoryName1_Excel.SelectedIndex
        Dim intSubCategoryName2_ComboBoxIndex As Integer = Me.cboSubCategoryName2_Excel.SelectedIndex
        Dim intBihinNo_ComboBoxIndex As Integer = Me.cboBihinNo_Excel.SelectedIndex
        Dim intJanCode_ComboBoxIndex As Integer = Me.cboJanCode_Excel.SelectedIndex
        Dim intApprovalNo_ComboBoxIndex As Integer = Me.cboApprovalNo_Excel.SelectedIndex
        Dim intCapacitance_ComboBoxIndex As Integer = Me.cboCapacitance_Excel.SelectedIndex
        Dim intDateOfPurchase_ComboBoxIndex As Integer = Me.cboDateOfPurchase_Excel.SelectedIndex
        Dim intPurchasePrice_ComboBoxIndex As Integer = Me.cboPurchasePrice_Excel.SelectedIndex
        Dim intFixedPrice_ComboBoxIndex As Integer = Me.cboFixedPrice_Excel.SelectedIndex
        Dim intLife_ComboBoxIndex As Integer = Me.cboLife_Excel.SelectedIndex
        Dim intMemo_ComboBoxIndex As Integer = Me.cboMemo_Excel.SelectedIndex
        Dim intAdditionalInfo1_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel1.SelectedIndex
        Dim intAdditionalInfo2_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel2.SelectedIndex
        Dim intAdditionalInfo3_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel3.SelectedIndex
        Dim intAdditionalInfo4_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel4.SelectedIndex
        Dim intAdditionalInfo5_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel5.SelectedIndex
        Dim intAdditionalInfo6_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel6.SelectedIndex
        Dim intAdditionalInfo7_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel7.SelectedIndex
        Dim intAdditionalInfo8_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel8.SelectedIndex
        Dim intAdditionalInfo9_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel9.SelectedIndex
        Dim intAdditionalInfo10_ComboBoxIndex As Integer = Me.cboAdditionalInfo_Excel10.SelectedIndex

        ' fg_LoadExcel may also apply a saved mapping for this path. The values restored below
        ' replace it, so the on-screen choices win on refresh. A sheet that now has fewer columns,
        ' or that failed to load, keeps what fg_LoadExcel set.
        Dim intItemCount As Integer = Me.cboEquipNo_Excel.Items.Count
        Call fg_LoadExcel()
        ' Worked case: a sheet with 8 header columns gave each combobox 9 items. If the edited
        ' sheet now has 7 columns, Count falls to 8 and a saved index of 8 would be out of range,
        ' so the restore is skipped.
        If Me.cboEquipNo_Excel.Items.Count < intItemCount Then Exit Sub

        ' Each assignment raises cboExcel_SelectedIndexChanged, so the field labels are recolored
        ' to match the restored choices. A sheet that gained columns keeps the old indices, which
        ' still point at the same positions, not necessarily the same header names.
        Me.cboEquipNo_Excel.SelectedIndex = intEquipNo_ComboBoxIndex
        Me.cboEquipName_Excel.SelectedIndex = intEquipName_ComboBoxIndex
        Me.cboMakerName_Excel.SelectedIndex = intMakerName_ComboBoxIndex
        Me.cboModelName_Excel.SelectedIndex = intModelName_ComboBoxIndex
        Me.cboLotNo_Excel.SelectedIndex = intLotNo_ComboBoxIndex
        Me.cboSupplierName_Excel.SelectedIndex = intSupplierName_ComboBoxIndex
        Me.cboMangPostName_Excel.SelectedIndex = intMangPostName_ComboBoxIndex
        Me.cboCategoryName_Excel.SelectedIndex = intCategoryName_ComboBoxIndex
        Me.cboSubCategoryName1_Excel.SelectedIndex = intSubCategoryName1_ComboBoxIndex
        Me.cboSubCategoryName2_Excel.SelectedIndex = intSubCategoryName2_ComboBoxIndex
        Me.cboBihinNo_Excel.SelectedIndex = intBihinNo_ComboBoxIndex
        Me.cboJanCode_Excel.SelectedIndex = intJanCode_ComboBoxIndex
        Me.cboApprovalNo_Excel.SelectedIndex = intApprovalNo_ComboBoxIndex
        Me.cboCapacitance_Excel.SelectedIndex = intCapacitance_ComboBoxIndex
        Me.cboDateOfPurchase_Excel.SelectedIndex = intDateOfPurchase_ComboBoxIndex
        Me.cboPurchasePrice_Excel.SelectedIndex = intPurchasePrice_ComboBoxIndex
        Me.cboFixedPrice_Excel.SelectedIndex = intFixedPrice_ComboBoxIndex
        Me.cboLife_Excel.SelectedIndex = intLife_ComboBoxIndex
        Me.cboMemo_Excel.SelectedIndex = intMemo_ComboBoxIndex
        Me.cboAdditionalInfo_Excel1.SelectedIndex = intAdditionalInfo1_ComboBoxIndex
        Me.cboAdditionalInfo_Excel2.SelectedIndex = intAdditionalInfo2_ComboBoxIndex
        Me.cboAdditionalInfo_Excel3.SelectedIndex = intAdditionalInfo3_ComboBoxIndex
        Me.cboAdditionalInfo_Excel4.SelectedIndex = intAdditionalInfo4_ComboBoxIndex
        Me.cboAdditionalInfo_Excel5.SelectedIndex = intAdditionalInfo5_ComboBoxIndex
        Me.cboAdditionalInfo_Excel6.SelectedIndex = intAdditionalInfo6_ComboBoxIndex
        Me.cboAdditionalInfo_Excel7.SelectedIndex = intAdditionalInfo7_ComboBoxIndex
        Me.cboAdditionalInfo_Excel8.SelectedIndex = intAdditionalInfo8_ComboBoxIndex
        Me.cboAdditionalInfo_Excel9.SelectedIndex = intAdditionalInfo9_ComboBoxIndex
        Me.cboAdditionalInfo_Excel10.SelectedIndex = intAdditionalInfo10_ComboBoxIndex
    End Sub

    ''' <summary>Excelファイルをグリッドに展開</summary>
    Private Sub fg_LoadExcel()
        ' The wait cursor has to be reset by hand on each early exit below. Exit Sub inside the
        ' Try skips the reset at the end of the method.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            'Excelファイルの存在チェック
            If Me.txtImportFile.Text.Length > 0 And IO.File.Exists(txtImportFile.Text) = False Then
                MessageBox.Show("指定されたファイルが見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            ElseIf IO.File.Exists(Me.txtImportFile.Text) = False Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            'Excel ファイルのシート一覧を配列で取得する。
            Dim sheets() As String = Me.fg.LoadExcelSheetNames(Me.txtImportFile.Text)
            Dim source As String = String.Empty
            ' Two or more sheets bring up the selection dialog. Cancelling it restores both
            ' cursors and returns with the previous grid intact, without touching _GridLoaded or
            ' the Next button.
            If sheets.Length > 1 Then
                'シート名の選択ダイアログ
                Using dlg As New Forms.Dialogs.SelectSheetNameDialog(sheets)
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        source = dlg.SelectedSheetName
                    Else
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                End Using
            Else
                'シートが1つしかない場合はそれを対象とする。
                source = sheets(0)
            End If
            ' Refresh repaints the status text before the load below, which blocks the UI thread
            ' until the whole sheet is in the grid.
            tsslblInfo.Text = "Excelファイルを展開しています..."
            Me.Refresh()

            'グリッドにExcelファイルのシートを展開
            C1.Win.C1FlexGrid.Extensions.LoadExcel(Me.fg, Me.txtImportFile.Text, source, FileFlags.IncludeFixedCells)

            'データが取り込めたかチェック
            If IsValidExcel() And IsExcelCheck() Then
                'ComboBoxに項目名を設定
                ComboBoxes_Load()
                ' Next is enabled only when both checks return True. The If above uses And, not
                ' AndAlso, so IsExcelCheck runs and paints bad cells red even after IsValidExcel
                ' has already failed, and the user can see both messages.
                Me.btnNext.Enabled = True
                ' The count leaves out header row 0. A sheet with one header row and 50 data rows
                ' gives Rows.Count 51, and 50 is reported.
                tsslblInfo.Text = CMN_GetRecordCountMessage(Me.fg.Rows.Count - 1)
            Else
                'ComboBoxをクリア
                ComboBoxes_Clear()
                ' The comboboxes are emptied rather than left with the previous sheet's headers,
                ' so a mapping that no longer fits this grid cannot be sent on with Next.
                Me.btnNext.Enabled = False
                tsslblInfo.Text = "もとのExcelファイルを確認してください。"
            End If

            ' A mapping saved by btnNext_Click for this same path overrides the 0 defaults just
            ' set by ComboBoxes_Load, when the sheet passed the checks.
            Dim objSelectIndecies As New Classes.SelectIndecies(Me.txtImportFile.Text)
            ' AndAlso skips the file lookup when the sheet failed its checks, since the comboboxes
            ' are then empty and any index but -1 would be out of range.
            If Me.btnNext.Enabled AndAlso IO.File.Exists(objSelectIndecies.FileName) Then
                Try
                    ' The assignments run in order. A saved value out of range partway through
                    ' leaves the earlier fields set until the Catch calls ComboBoxes_Load, which
                    ' rebuilds every combobox and resets all of them to item 0.
                    Me.cboEquipNo_Excel.SelectedIndex = objSelectIndecies.cboEquipNo_Excel_SelectedIndex
                    Me.cboEquipName_Excel.SelectedIndex = objSelectIndecies.cboEquipName_Excel_SelectedIndex
                    Me.cboMakerName_Excel.SelectedIndex = objSelectIndecies.cboMakerName_Excel_SelectedIndex
                    Me.cboModelName_Excel.SelectedIndex = objSelectIndecies.cboModelName_Excel_SelectedIndex
                    Me.cboLotNo_Excel.SelectedIndex = objSelectIndecies.cboLotNo_Excel_SelectedIndex
                    Me.cboSupplierName_Excel.SelectedIndex = objSelectIndecies.cboSupplierName_Excel_SelectedIndex
                    Me.cboMangPostName_Excel.SelectedIndex = objSelectIndecies.cboMangPostName_Excel_SelectedIndex
                    Me.cboCategoryName_Excel.SelectedIndex = objSelectIndecies.cboCategoryName_Excel_SelectedIndex
                    Me.cboSubCategoryName1_Excel.SelectedIndex = objSelectIndecies.cboSubCategoryName1_Excel_SelectedIndex
                    Me.cboSubCategoryName2_Excel.SelectedIndex = objSelectIndecies.cboSubCategoryName2_Excel_SelectedIndex
                    Me.cboBihinNo_Excel.SelectedIndex = objSelectIndecies.cboBihinNo_Excel_SelectedIndex
                    Me.cboJanCode_Excel.SelectedIndex = objSelectIndecies.cboJanCode_Excel_SelectedIndex
                    Me.cboApprovalNo_Excel.SelectedIndex = objSelectIndecies.cboApprovalNo_Excel_SelectedIndex
                    Me.cboCapacitance_Excel.SelectedIndex = objSelectIndecies.cboCapacitance_Excel_SelectedIndex
                    Me.cboDateOfPurchase_Excel.SelectedIndex = objSelectIndecies.cboDateOfPurchase_Excel_SelectedIndex
                    Me.cboPurchasePrice_Excel.SelectedIndex = objSelectIndecies.cboPurchasePrice_Excel_SelectedIndex
                    Me.cboFixedPrice_Excel.SelectedIndex = objSelectIndecies.cboFixedPrice_Excel_SelectedIndex
                    Me.cboLife_Excel.SelectedIndex = objSelectIndecies.cboLife_Excel_SelectedIndex
                    Me.cboMemo_Excel.SelectedIndex = objSelectIndecies.cboMemo_Excel_SelectedIndex
                    Me.cboAdditionalInfo_Excel1.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel1_SelectedIndex
                    Me.cboAdditionalInfo_Excel2.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel2_SelectedIndex
                    Me.cboAdditionalInfo_Excel3.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel3_SelectedIndex
                    Me.cboAdditionalInfo_Excel4.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel4_SelectedIndex
                    Me.cboAdditionalInfo_Excel5.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel5_SelectedIndex
                    Me.cboAdditionalInfo_Excel6.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel6_SelectedIndex
                    Me.cboAdditionalInfo_Excel7.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel7_SelectedIndex
                    Me.cboAdditionalInfo_Excel8.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel8_SelectedIndex
                    Me.cboAdditionalInfo_Excel9.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel9_SelectedIndex
                    Me.cboAdditionalInfo_Excel10.SelectedIndex = objSelectIndecies.cboAdditionalInfo_Excel10_SelectedIndex
                Catch ex As ArgumentOutOfRangeException
                    ' A sheet with fewer columns than the saved mapping starts again from the 0
                    ' defaults.
                    ComboBoxes_Load()
                End Try
            End If
            ' A second repaint shows the label colors changed by the restored selections before
            ' the method returns.
            Me.Refresh()
            ' This line is reached whether the checks passed or failed, so _GridLoaded only
            ' records that some sheet was put into the grid.
            _GridLoaded = True
            ' The tooltip on the icon is set only after a load gets this far, which is also the
            ' first point at which OpenViaExcelApp has a path worth opening.
            Me.ToolTip1.SetToolTip(Me.pbExcelIcon, "Excel でこのファイルを開く")
        Catch ex As Exception
            ' Any exception whose message contains "not found" is reported with the fixed
            ' missing-sheet text. Every other exception shows its message and stack trace.
            If InStr(ex.Message, "not found") > 0 Then
                MessageBox.Show("指定されたExcelファイルには「インポート用」というシートがありません。", _
                                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Next is disabled after any exception, even one raised after the checks had enabled
            ' it, such as during the mapping restore.
            Me.btnNext.Enabled = False
        End Try
        ' This reset covers both the normal end of the Try and the Catch. The Exit Sub paths above
        ' reset the cursor themselves.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>インポートできるExcelのフォーマットであるかチェック</summary>
    Private Function IsValidExcel() As Boolean
        'チェック1:項目のすべてに項目名がついていること。
        For intCol As Integer = 0 To Me.fg.Cols.Count - 1
            ' Every column of header row 0 needs a non-blank name, because these names are what
            ' ComboBoxes_Load lists for the user to pick from. The loop stops at the first blank.
            ' Example: a blank third header (intCol 2) selects cell (0, 2), paints it red and
            ' reports column 3.
            If CMN_DBNull2ZeroStr(Me.fg(0, intCol)) = "" Then
                Me.fg.Select(0, intCol)
                Me.fg.Focus()
                SetCellColor(0, intCol, Color.White, Color.Red)
                MessageBox.Show("Excelファイルで項目名が入力されていません。" & vbCrLf & vbCrLf & _
                                (intCol + 1).ToString & "列目", "Excelエラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>対応付けコンボボックスをクリア</summary>
    Private Sub ComboBoxes_Clear()
        ' Emptying the items leaves each combobox with no selection. fg_LoadExcel disables Next
        ' alongside this, which keeps btnNext_Click and fg_Set2DataTable from reading columns
        ' until ComboBoxes_Load fills the lists again.
        Me.cboEquipNo_Excel.Items.Clear()
        Me.cboEquipName_Excel.Items.Clear()
        Me.cboMakerName_Excel.Items.Clear()
        Me.cboModelName_Excel.Items.Clear()
        Me.cboLotNo_Excel.Items.Clear()
        Me.cboSupplierName_Excel.Items.Clear()
        Me.cboMangPostName_Excel.Items.Clear()
        Me.cboCategoryName_Excel.Items.Clear()
        Me.cboSubCategoryName1_Excel.Items.Clear()
        Me.cboSubCategoryName2_Excel.Items.Clear()
        Me.cboBihinNo_Excel.Items.Clear()
        Me.cboJanCode_Excel.Items.Clear()
        Me.cboApprovalNo_Excel.Items.Clear()
        Me.cboCapacitance_Excel.Items.Clear()
        Me.cboDateOfPurchase_Excel.Items.Clear()
        Me.cboPurchasePrice_Excel.Items.Clear()
        Me.cboFixedPrice_Excel.Items.Clear()
        Me.cboLife_Excel.Items.Clear()
        Me.cboMemo_Excel.Items.Clear()
        Me.cboAdditionalInfo_Excel1.Items.Clear()
        Me.cboAdditionalInfo_Excel2.Items.Clear()
        Me.cboAdditionalInfo_Excel3.Items.Clear()
        Me.cboAdditionalInfo_Excel4.Items.Clear()
        Me.cboAdditionalInfo_Excel5.Items.Clear()
        Me.cboAdditionalInfo_Excel6.Items.Clear()
        Me.cboAdditionalInfo_Excel7.Items.Clear()
        Me.cboAdditionalInfo_Excel8.Items.Clear()
        Me.cboAdditionalInfo_Excel9.Items.Clear()
        Me.cboAdditionalInfo_Excel10.Items.Clear()
    End Sub
    ''' <summary>対応付けコンボボックスに項目を登録</summary>
    Private Sub ComboBoxes_Load()
        'コンボボックスクリア
        ComboBoxes_Clear()

        '先頭に追加
        Me.cboEquipNo_Excel.Items.Add("(選択してください)")
        ' The placeholder added as item 0 is the "not mapped" value. btnNext_Click,
        ' fg_Set2DataTable and cboExcel_SelectedIndexChanged all compare Text against this exact
        ' string, so any change to it has to be made everywhere at once.
        Me.cboEquipName_Excel.Items.Add("(選択してください)")
        Me.cboMakerName_Excel.Items.Add("(選択してください)")
        Me.cboModelName_Excel.Items.Add("(選択してください)")
        Me.cboLotNo_Excel.Items.Add("(選択してください)")
        Me.cboSupplierName_Excel.Items.Add("(選択してください)")
        Me.cboMangPostName_Excel.Items.Add("(選択してください)")
        Me.cboCategoryName_Excel.Items.Add("(選択してください)")
        Me.cboSubCategoryName1_Excel.Items.Add("(選択してください)")
        Me.cboSubCategoryName2_Excel.Items.Add("(選択してください)")
        Me.cboBihinNo_Excel.Items.Add("(選択してください)")
        Me.cboJanCode_Excel.Items.Add("(選択してください)")
        Me.cboApprovalNo_Excel.Items.Add("(選択してください)")
        Me.cboCapacitance_Excel.Items.Add("(選択してください)")
        Me.cboDateOfPurchase_Excel.Items.Add("(選択してください)")
        Me.cboPurchasePrice_Excel.Items.Add("(選択してください)")
        Me.cboFixedPrice_Excel.Items.Add("(選択してください)")
        Me.cboLife_Excel.Items.Add("(選択してください)")
        Me.cboMemo_Excel.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel1.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel2.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel3.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel4.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel5.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel6.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel7.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel8.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel9.Items.Add("(選択してください)")
        Me.cboAdditionalInfo_Excel10.Items.Add("(選択してください)")

        '項目名を追加
        For ColCnt As Integer = 0 To Me.fg.Cols.Count - 1
            ' Item k+1 holds the header of grid column k. That is why every reader subtracts 1
            ' from SelectedIndex. With 5 sheet columns, each combobox ends up with 6 items,
            ' numbered 0 to 5.
            Me.cboEquipNo_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboEquipName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboMakerName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboModelName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboLotNo_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboSupplierName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboMangPostName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboCategoryName_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboSubCategoryName1_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboSubCategoryName2_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboBihinNo_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboJanCode_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboApprovalNo_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboCapacitance_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboDateOfPurchase_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboPurchasePrice_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboFixedPrice_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboLife_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboMemo_Excel.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel1.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel2.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel3.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel4.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel5.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel6.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel7.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel8.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel9.Items.Add(Me.fg(0, ColCnt))
            Me.cboAdditionalInfo_Excel10.Items.Add(Me.fg(0, ColCnt))
        Next

        '先頭項目を選択状態にする。
        Me.cboEquipNo_Excel.SelectedIndex = 0
        ' Item 0 is set last, after all lists are full. The change from no selection raises
        ' cboExcel_SelectedIndexChanged, which puts each label back to the neutral system color.
        Me.cboEquipName_Excel.SelectedIndex = 0
        Me.cboMakerName_Excel.SelectedIndex = 0
        Me.cboModelName_Excel.SelectedIndex = 0
        Me.cboLotNo_Excel.SelectedIndex = 0
        Me.cboSupplierName_Excel.SelectedIndex = 0
        Me.cboMangPostName_Excel.SelectedIndex = 0
        Me.cboCategoryName_Excel.SelectedIndex = 0
        Me.cboSubCategoryName1_Excel.SelectedIndex = 0
        Me.cboSubCategoryName2_Excel.SelectedIndex = 0
        Me.cboBihinNo_Excel.SelectedIndex = 0
        Me.cboJanCode_Excel.SelectedIndex = 0
        Me.cboApprovalNo_Excel.SelectedIndex = 0
        Me.cboCapacitance_Excel.SelectedIndex = 0
        Me.cboDateOfPurchase_Excel.SelectedIndex = 0
        Me.cboPurchasePrice_Excel.SelectedIndex = 0
        Me.cboFixedPrice_Excel.SelectedIndex = 0
        Me.cboLife_Excel.SelectedIndex = 0
        Me.cboMemo_Excel.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel1.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel2.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel3.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel4.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel5.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel6.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel7.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel8.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel9.SelectedIndex = 0
        Me.cboAdditionalInfo_Excel10.SelectedIndex = 0
    End Sub

    ''' <summary>グリッドのデータをデータテーブルに入れ直す</summary>
    Private Function fg_Set2DataTable() As DataTable
        ' Any exception while the table is built ends in the Catch, which returns Nothing.
        ' btnNext_Click treats Nothing as a stop and resets the cursor itself, because the Catch
        ' here leaves the wait cursor on.
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            tsslblInfo.Text = "データを展開しています..."
            Me.Refresh()

            'テーブル定義
            Dim dtImportData As New DataTable
            ' These fixed names are the keys the rest of this form relies on. IsValid sorts and
            ' projects by "管理No" and "機器名称", so renaming a column here also means renaming it
            ' there.
            dtImportData.Columns.Add("管理No", GetType(String))
            dtImportData.Columns.Add("機器名称", GetType(String))
            dtImportData.Columns.Add("メーカ名", GetType(String))
            dtImportData.Columns.Add("型式", GetType(String))
            dtImportData.Columns.Add("LotNo／製造No", GetType(String))
            dtImportData.Columns.Add("業者名", GetType(String))
            dtImportData.Columns.Add("管理部署名", GetType(String))
            dtImportData.Columns.Add("カテゴリ名", GetType(String))
            dtImportData.Columns.Add("サブカテゴリ名1", GetType(String))
            dtImportData.Columns.Add("サブカテゴリ名2", GetType(String))
            dtImportData.Columns.Add("院内備品No", GetType(String))
            dtImportData.Columns.Add("JANコード", GetType(String))
            dtImportData.Columns.Add("医療用承認番号", GetType(String))
            dtImportData.Columns.Add("電気容量", GetType(String))
            ' Date, price and service-life columns are typed: Date, Double and Integer. Their
            ' values come through CMN_DBNull2ZeroDt and CMN_DBNull2ZeroInt below, while every text
            ' column goes through CMN_DBNull2ZeroStr.
            dtImportData.Columns.Add("購入年月日", GetType(Date))
            dtImportData.Columns.Add("購入価格", GetType(Double))
            dtImportData.Columns.Add("定価", GetType(Double))
            dtImportData.Columns.Add("耐用年数", GetType(Integer))
            dtImportData.Columns.Add("備考", GetType(String))
            ' The ten extra columns take their names from the captions loaded in the constructor.
            ' Each row below writes to them by the same caption property.
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption1, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption2, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption3, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption4, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption5, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption6, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption7, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption8, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption9, GetType(String))
            dtImportData.Columns.Add(Additionalinfo.AdditionalInfoCaption10, GetType(String))

            'データを収集
            Dim drImportData As DataRow

            ' Starts at row 1 to skip header row 0. Every sheet row becomes one DataTable row,
            ' blank rows included, so IsValid sees and rejects rows whose number is empty.
            For intRowCount As Integer = 1 To Me.fg.Rows.Count - 1
                drImportData = dtImportData.NewRow
                ' The two required fields skip the placeholder test, because btnNext_Click refuses
                ' to call this method while either is unmapped. Example: choosing the third header
                ' (item 3) reads grid column 2 of each row.
                drImportData.Item("管理No") = Me.fg(intRowCount, Me.cboEquipNo_Excel.SelectedIndex - 1) 'グリッドの列数は+1しておくこと。
                drImportData.Item("機器名称") = Me.fg(intRowCount, Me.cboEquipName_Excel.SelectedIndex - 1) 'グリッドの列数は+1しておくこと。
                ' An unmapped optional field becomes DBNull for every row. A mapped field is read
                ' from the chosen column and passed through CMN_DBNull2ZeroStr before storing.
                If Me.cboMakerName_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("メーカ名") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboMakerName_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("メーカ名") = System.DBNull.Value
                End If
                If Me.cboModelName_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("型式") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboModelName_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("型式") = System.DBNull.Value
                End If
                If Me.cboLotNo_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("LotNo／製造No") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboLotNo_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("LotNo／製造No") = System.DBNull.Value
                End If
                If Me.cboSupplierName_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("業者名") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboSupplierName_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("業者名") = System.DBNull.Value
                End If
                If Me.cboMangPostName_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("管理部署名") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboMangPostName_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("管理部署名") = System.DBNull.Value
                End If
                If Me.cboCategoryName_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("カテゴリ名") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboCategoryName_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("カテゴリ名") = System.DBNull.Value
                End If
                If Me.cboSubCategoryName1_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("サブカテゴリ名1") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboSubCategoryName1_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("サブカテゴリ名1") = System.DBNull.Value
                End If
                If Me.cboSubCategoryName2_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("サブカテゴリ名2") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboSubCategoryName2_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("サブカテゴリ名2") = System.DBNull.Value
                End If
                If Me.cboBihinNo_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("院内備品No") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboBihinNo_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("院内備品No") = System.DBNull.Value
                End If
                If Me.cboJanCode_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("JANコード") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboJanCode_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("JANコード") = System.DBNull.Value
                End If
                If Me.cboApprovalNo_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("医療用承認番号") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboApprovalNo_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("医療用承認番号") = System.DBNull.Value
                End If
                If Me.cboCapacitance_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("電気容量") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboCapacitance_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("電気容量") = System.DBNull.Value
                End If
                If Me.cboDateOfPurchase_Excel.Text <> "(選択してください)" Then
                    ' The purchase date is converted by CMN_DBNull2ZeroDt before it goes into the
                    ' Date-typed column. A value the column cannot take raises an exception and
                    ' ends in the Catch.
                    drImportData.Item("購入年月日") = CMN_DBNull2ZeroDt(Me.fg(intRowCount, Me.cboDateOfPurchase_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("購入年月日") = System.DBNull.Value
                End If
                If Me.cboPurchasePrice_Excel.Text <> "(選択してください)" Then
                    ' Purchase price, list price and service life all go through
                    ' CMN_DBNull2ZeroInt before landing in their Double and Integer columns.
                    drImportData.Item("購入価格") = CMN_DBNull2ZeroInt(Me.fg(intRowCount, Me.cboPurchasePrice_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("購入価格") = System.DBNull.Value
                End If
                If Me.cboFixedPrice_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("定価") = CMN_DBNull2ZeroInt(Me.fg(intRowCount, Me.cboFixedPrice_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("定価") = System.DBNull.Value
                End If
                If Me.cboLife_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("耐用年数") = CMN_DBNull2ZeroInt(Me.fg(intRowCount, Me.cboLife_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("耐用年数") = System.DBNull.Value
                End If
                If Me.cboMemo_Excel.Text <> "(選択してください)" Then
                    drImportData.Item("備考") = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboMemo_Excel.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item("備考") = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel1.Text <> "(選択してください)" Then
                    ' The extra fields follow the same pattern: placeholder gives DBNull,
                    ' otherwise the cell text is converted by CMN_DBNull2ZeroStr. The column is
                    ' addressed by its caption.
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption1) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel1.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption1) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel2.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption2) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel2.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption2) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel3.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption3) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel3.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption3) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel4.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption4) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel4.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption4) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel5.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption5) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel5.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption5) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel6.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption6) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel6.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption6) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel7.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption7) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel7.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption7) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel8.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption8) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel8.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption8) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel9.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption9) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel9.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption9) = System.DBNull.Value
                End If
                If Me.cboAdditionalInfo_Excel10.Text <> "(選択してください)" Then
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption10) = CMN_DBNull2ZeroStr(Me.fg(intRowCount, Me.cboAdditionalInfo_Excel10.SelectedIndex - 1)) 'グリッドの列数は+1しておくこと。
                Else
                    drImportData.Item(Additionalinfo.AdditionalInfoCaption10) = System.DBNull.Value
                End If
                ' The row is added only after all 29 fields are set, so a failure partway through
                ' a row never leaves a half-filled row in the table.
                dtImportData.Rows.Add(drImportData)
            Next

            ' The status text is cleared on success only. On failure the "expanding data" text
            ' stays until the next load.
            tsslblInfo.Text = ""
            Me.Refresh()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return dtImportData
        Catch ex As Exception
            ' The message shows the raw error and stack trace. Returning Nothing, rather than a
            ' partial table, is what tells the caller to stop.
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラーが発生しました。", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>次へボタンクリック時処理</summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        '必須項目への対応付けチェック
        If Me.cboEquipNo_Excel.Text = "(選択してください)" Then
            ' The field is focused and selected, and its label, reached through Tag, turns magenta
            ' before the method stops. The color stays until cboExcel_SelectedIndexChanged sees a
            ' real column chosen for this field.
            Me.cboEquipNo_Excel.Focus()
            Me.cboEquipNo_Excel.Select()
            CType(Me.cboEquipNo_Excel.Tag, System.Windows.Forms.Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「管理No」に該当する項目を選択してください。", _
                            "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The equipment name is checked only after the management number passes, so the user is
        ' shown one missing required field at a time.
        If Me.cboEquipName_Excel.Text = "(選択してください)" Then
            Me.cboEquipName_Excel.Focus()
            Me.cboEquipName_Excel.Select()
            CType(Me.cboEquipName_Excel.Tag, System.Windows.Forms.Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「機器名称」に該当する項目を選択してください。", _
                            "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim dt As DataTable
        ' Each early exit below resets the cursor itself, since fg_Set2DataTable and IsValid can
        ' both end with the wait cursor still on.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The table is built from the current mappings. Nothing means the build failed and has
        ' already been reported.
        dt = fg_Set2DataTable()
        If IsNothing(dt) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        '入力チェック
        If Not IsValid(dt) Then
            ' IsValid has already shown the message for the first rule broken. The mapping is not
            ' saved when validation fails.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The mapping is stored under the import path, but only after the table was built and
        ' passed IsValid. fg_LoadExcel later looks it up for the same path and restores these
        ' indices when that file loads again.
        Dim objSI As New Classes.SelectIndecies(Me.txtImportFile.Text)
        objSI.cboEquipNo_Excel_SelectedIndex = Me.cboEquipNo_Excel.SelectedIndex
        objSI.cboEquipName_Excel_SelectedIndex = Me.cboEquipName_Excel.SelectedIndex
        objSI.cboMakerName_Excel_SelectedIndex = Me.cboMakerName_Excel.SelectedIndex
        objSI.cboModelName_Excel_SelectedIndex = Me.cboModelName_Excel.SelectedIndex
        objSI.cboLotNo_Excel_SelectedIndex = Me.cboLotNo_Excel.SelectedIndex
        objSI.cboSupplierName_Excel_SelectedIndex = Me.cboSupplierName_Excel.SelectedIndex
        objSI.cboMangPostName_Excel_SelectedIndex = Me.cboMangPostName_Excel.SelectedIndex
        objSI.cboCategoryName_Excel_SelectedIndex = Me.cboCategoryName_Excel.SelectedIndex
        objSI.cboSubCategoryName1_Excel_SelectedIndex = Me.cboSubCategoryName1_Excel.SelectedIndex
        objSI.cboSubCategoryName2_Excel_SelectedIndex = Me.cboSubCategoryName2_Excel.SelectedIndex
        objSI.cboBihinNo_Excel_SelectedIndex = Me.cboBihinNo_Excel.SelectedIndex
        objSI.cboJanCode_Excel_SelectedIndex = Me.cboJanCode_Excel.SelectedIndex
        objSI.cboApprovalNo_Excel_SelectedIndex = Me.cboApprovalNo_Excel.SelectedIndex
        objSI.cboCapacitance_Excel_SelectedIndex = Me.cboCapacitance_Excel.SelectedIndex
        objSI.cboDateOfPurchase_Excel_SelectedIndex = Me.cboDateOfPurchase_Excel.SelectedIndex
        objSI.cboPurchasePrice_Excel_SelectedIndex = Me.cboPurchasePrice_Excel.SelectedIndex
        objSI.cboFixedPrice_Excel_SelectedIndex = Me.cboFixedPrice_Excel.SelectedIndex
        objSI.cboLife_Excel_SelectedIndex = Me.cboLife_Excel.SelectedIndex
        objSI.cboMemo_Excel_SelectedIndex = Me.cboMemo_Excel.SelectedIndex
        objSI.cboAdditionalInfo_Excel1_SelectedIndex = Me.cboAdditionalInfo_Excel1.SelectedIndex
        objSI.cboAdditionalInfo_Excel2_SelectedIndex = Me.cboAdditionalInfo_Excel2.SelectedIndex
        objSI.cboAdditionalInfo_Excel3_SelectedIndex = Me.cboAdditionalInfo_Excel3.SelectedIndex
        objSI.cboAdditionalInfo_Excel4_SelectedIndex = Me.cboAdditionalInfo_Excel4.SelectedIndex
        objSI.cboAdditionalInfo_Excel5_SelectedIndex = Me.cboAdditionalInfo_Excel5.SelectedIndex
        objSI.cboAdditionalInfo_Excel6_SelectedIndex = Me.cboAdditionalInfo_Excel6.SelectedIndex
        objSI.cboAdditionalInfo_Excel7_SelectedIndex = Me.cboAdditionalInfo_Excel7.SelectedIndex
        objSI.cboAdditionalInfo_Excel8_SelectedIndex = Me.cboAdditionalInfo_Excel8.SelectedIndex
        objSI.cboAdditionalInfo_Excel9_SelectedIndex = Me.cboAdditionalInfo_Excel9.SelectedIndex
        objSI.cboAdditionalInfo_Excel10_SelectedIndex = Me.cboAdditionalInfo_Excel10.SelectedIndex
        ' Saved before the confirm form opens, so the mapping stays stored even when that form is
        ' closed without OK.
        objSI.Save()

        '画面遷移
        Dim Frm As New FA2_DataConfirm
        ' The confirm form receives the DataTable, this form as owner and the same window state.
        ' On OK this form closes as well; otherwise it stays open with grid and mapping intact for
        ' another attempt.
        With Frm
            .FormSource = dt
            .Owner = Me
            .WindowState = Me.WindowState
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End With
        ' Disposed explicitly because a form shown with ShowDialog is only hidden, not disposed,
        ' when it closes.
        Frm.Dispose()
    End Sub

    ''' <summary>Excelを半角統一したうえで不正な値がある場合警告表示</summary>
    Private Function IsExcelCheck() As Boolean
        ' Scans every cell, header row included, for values the grid holds as Exception objects.
        ' The scan does not stop at the first one. Each bad cell is painted red, so all of them
        ' are visible before the single message appears.
        Try
            Dim blnResult As Boolean = True
            For intRowCount As Integer = 0 To Me.fg.Rows.Count - 1
                For intColCount As Integer = 0 To Me.fg.Cols.Count - 1
                    Dim value As Object = Me.fg(intRowCount, intColCount)
                    If TypeOf value Is Exception Then
                        SetCellColor(intRowCount, intColCount, Color.White, Color.Red)
                        blnResult = False
                    End If
                Next
            Next

            If blnResult = False Then
                MessageBox.Show("赤で塗りつぶされたセルに不正な値があります。" & vbCrLf & _
                                "Excelファイルを確認してください。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            Return blnResult
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' With a debugger attached, Stop breaks here. Without one it is skipped and the method
            ' returns False, which keeps Next disabled.
            If Debugger.IsAttached Then Stop
            Return False
        End Try
    End Function

    ''' <summary>セルの文字色と背景色を設定するメソッド</summary>
    Private Sub SetCellColor(ByVal Row As Integer, ByVal Col As Integer, ByVal ForeColor As Color, ByVal BackColor As Color)
        ' Each cell gets its own named style. For example, row 3 column 5 uses "Style_3_5", so
        ' painting one cell leaves the styles of every other cell untouched.
        Dim StyleName As String = "Style_" & Row & "_" & Col
        Dim s As C1.Win.C1FlexGrid.CellStyle = Me.fg.Styles.Add(StyleName)
        s.ForeColor = ForeColor
        s.BackColor = BackColor
        ' The range covers exactly one cell, the given row and column as both start and end.
        Dim r As C1.Win.C1FlexGrid.CellRange = Me.fg.GetCellRange(Row, Col, Row, Col)
        r.Style = Me.fg.Styles.Item(StyleName)
    End Sub

    ''' <summary>入力チェック</summary>
    Private Function IsValid(ByVal DataSource As DataTable) As Boolean
        '配列へ変換
        Dim dv As DataView = New DataView(DataSource, "", "管理No ASC", DataViewRowState.CurrentRows)
        ' Sorting by management number ascending puts equal numbers next to each other, which lets
        ' the duplicate check below work in a single pass. Only the two columns being checked are
        ' kept.
        Dim dt As DataTable = dv.ToTable("EquipNo", False, "管理No", "機器名称")

        ' Holds the number from the previous row of the sorted view during the duplicate check.
        Dim pre_EquipNo As String

        '管理Noが入力されていないものがあればエラー
        For intRowCount As Integer = 0 To dt.Rows.Count - 1
            ' The checks run in a fixed order and stop at the first failure: blank number, wrong
            ' length, duplicate, already registered, blank equipment name. Each shows one message
            ' and returns False.
            If CMN_DBNull2ZeroStr(dt.Rows(intRowCount).Item("管理No")) = "" Then
                MessageBox.Show("管理No が入力されていない行があります。", _
                                "入力チェック", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False 'エラーがあれば処理中断
            End If
        Next

        '管理Noの文字数が6文字以外ならエラー
        For intRowCount As Integer = 0 To dt.Rows.Count - 1
            ' Only the length of the text is tested. For example, "AB12" fails with 4 characters
            ' and "AB1234" passes.
            If dt.Rows(intRowCount).Item("管理No").ToString.Length <> 6 Then
                MessageBox.Show("管理No は半角英数 6 文字で入力してください。" & vbCrLf & vbCrLf & _
                                "[" & dt.Rows(intRowCount).Item("管理No") & "]", _
                                "入力チェック", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False 'エラーがあれば処理中断
            End If
        Next

        '管理Noに重複がないことをチェック
        pre_EquipNo = ""
        ' Each row is compared with the one before it in sorted order. The blank starting value
        ' cannot match the first row, because blank numbers were already rejected. Example: sorted
        ' A00001, A00001 fails on the second row.
        For intRowCount As Integer = 0 To dt.Rows.Count - 1
            If pre_EquipNo = dt.Rows(intRowCount).Item("管理No") Then
                MessageBox.Show("管理No が重複している行があります。" & vbCrLf & vbCrLf & _
                                "[" & dt.Rows(intRowCount).Item("管理No") & "]", _
                                "入力チェック", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False 'エラーがあれば処理中断
            Else
                pre_EquipNo = dt.Rows(intRowCount).Item("管理No")
            End If
        Next

        '管理Noが登録済みでないか
        For intRowCount As Integer = 0 To dt.Rows.Count - 1
            ' One ADO_IsExist lookup per row against the equipment master. The first number
            ' already registered ends the check.
            If ADO_IsExist(dt.Rows(intRowCount).Item("管理No"), enmMasterName.M_Equipment) Then
                MessageBox.Show("この 管理No は既に登録されています。" & vbCrLf & vbCrLf & _
                                "[" & dt.Rows(intRowCount).Item("管理No") & "]", _
                                "入力チェック", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False 'エラーがあれば処理中断
            End If
        Next

        '機器名称が入力されていないものがあればエラー
        For intRowCount As Integer = 0 To dt.Rows.Count - 1
            ' Checked last, so a sheet that has both number problems and blank names shows only
            ' the number problem first.
            If CMN_DBNull2ZeroStr(dt.Rows(intRowCount).Item("機器名称")) = "" Then
                MessageBox.Show("機器名称 が入力されていない行があります。", _
                                "入力チェック", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False 'エラーがあれば処理中断
            End If
        Next

        Return True
    End Function

    ''' <summary>戻るボタンクリック時処理</summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Closes without saving the mapping. Only btnNext_Click stores it.
        Me.Close()
    End Sub

    ''' <summary>対応付けコンボボックスのインデックス変更時処理</summary>
    Private Sub cboExcel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboEquipNo_Excel.SelectedIndexChanged, _
            cboEquipName_Excel.SelectedIndexChanged, _
            cboMakerName_Excel.SelectedIndexChanged, _
            cboModelName_Excel.SelectedIndexChanged, _
            cboLotNo_Excel.SelectedIndexChanged, _
            cboSupplierName_Excel.SelectedIndexChanged, _
            cboMangPostName_Excel.SelectedIndexChanged, _
            cboCategoryName_Excel.SelectedIndexChanged, _
            cboSubCategoryName1_Excel.SelectedIndexChanged, _
            cboSubCategoryName2_Excel.SelectedIndexChanged, _
            cboBihinNo_Excel.SelectedIndexChanged, _
            cboJanCode_Excel.SelectedIndexChanged, _
            cboApprovalNo_Excel.SelectedIndexChanged, _
            cboCapacitance_Excel.SelectedIndexChanged, _
            cboDateOfPurchase_Excel.SelectedIndexChanged, _
            cboPurchasePrice_Excel.SelectedIndexChanged, _
            cboFixedPrice_Excel.SelectedIndexChanged, _
            cboLife_Excel.SelectedIndexChanged, _
            cboMemo_Excel.SelectedIndexChanged, _
            cboAdditionalInfo_Excel1.SelectedIndexChanged, _
            cboAdditionalInfo_Excel2.SelectedIndexChanged, _
            cboAdditionalInfo_Excel3.SelectedIndexChanged, _
            cboAdditionalInfo_Excel4.SelectedIndexChanged, _
            cboAdditionalInfo_Excel5.SelectedIndexChanged, _
            cboAdditionalInfo_Excel6.SelectedIndexChanged, _
            cboAdditionalInfo_Excel7.SelectedIndexChanged, _
            cboAdditionalInfo_Excel8.SelectedIndexChanged, _
            cboAdditionalInfo_Excel9.SelectedIndexChanged, _
            cboAdditionalInfo_Excel10.SelectedIndexChanged

        ' Labels of mapped fields turn orange, and unmapped ones go back to the system control
        ' color. The same handler therefore clears the magenta that btnNext_Click set on a
        ' required field once a column is chosen.
        If CType(sender, System.Windows.Forms.ComboBox).Text = "(選択してください)" Then
            CType(CType(sender, System.Windows.Forms.ComboBox).Tag, System.Windows.Forms.Label).BackColor = SystemColors.Control
        Else
            CType(CType(sender, System.Windows.Forms.ComboBox).Tag, System.Windows.Forms.Label).BackColor = Color.Orange
        End If
    End Sub

#Region " 追加情報項目名のロード "
    'テーブルから項目名称を読み込む
    Private Sub GeneralItemCaption_Load()
        ' Loads the ten extra-field captions into Additionalinfo. Each blank caption shows a
        ' numbered default label instead. Only the label text falls back; Additionalinfo keeps the
        ' captions exactly as loaded.
        ADO_GetAdditionalInfoCaption()

        With Additionalinfo
            ' Example: a blank first caption shows "追加情報1" on the label, and a non-blank one is
            ' shown as it stands.
            If .AdditionalInfoCaption1 = "" Then
                Me.lblAdditionalInfo_MEister1.Text = "追加情報1"
            Else
                Me.lblAdditionalInfo_MEister1.Text = .AdditionalInfoCaption1
            End If

            If .AdditionalInfoCaption2 = "" Then
                Me.lblAdditionalInfo_MEister2.Text = "追加情報2"
            Else
                Me.lblAdditionalInfo_MEister2.Text = .AdditionalInfoCaption2
            End If

            If .AdditionalInfoCaption3 = "" Then
                Me.lblAdditionalInfo_MEister3.Text = "追加情報3"
            Else
                Me.lblAdditionalInfo_MEister3.Text = .AdditionalInfoCaption3
            End If

            If .AdditionalInfoCaption4 = "" Then
                Me.lblAdditionalInfo_MEister4.Text = "追加情報4"
            Else
                Me.lblAdditionalInfo_MEister4.Text = .AdditionalInfoCaption4
            End If

            If .AdditionalInfoCaption5 = "" Then
                Me.lblAdditionalInfo_MEister5.Text = "追加情報5"
            Else
                Me.lblAdditionalInfo_MEister5.Text = .AdditionalInfoCaption5
            End If

            If .AdditionalInfoCaption6 = "" Then
                Me.lblAdditionalInfo_MEister6.Text = "追加情報6"
            Else
                Me.lblAdditionalInfo_MEister6.Text = .AdditionalInfoCaption6
            End If

            If .AdditionalInfoCaption7 = "" Then
                Me.lblAdditionalInfo_MEister7.Text = "追加情報7"
            Else
                Me.lblAdditionalInfo_MEister7.Text = .AdditionalInfoCaption7
            End If

            If .AdditionalInfoCaption8 = "" Then
                Me.lblAdditionalInfo_MEister8.Text = "追加情報8"
            Else
                Me.lblAdditionalInfo_MEister8.Text = .AdditionalInfoCaption8
            End If

            If .AdditionalInfoCaption9 = "" Then
                Me.lblAdditionalInfo_MEister9.Text = "追加情報9"
            Else
                Me.lblAdditionalInfo_MEister9.Text = .AdditionalInfoCaption9
            End If

            If .AdditionalInfoCaption10 = "" Then
                Me.lblAdditionalInfo_MEister10.Text = "追加情報10"
            Else
                Me.lblAdditionalInfo_MEister10.Text = .AdditionalInfoCaption10
            End If

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Pressing Enter loads the typed path directly, with the same file, sheet and content checks
    ''' as browsing. It does not restore the on-screen selections the way the refresh button does.
    ''' </summary>
    Private Sub txtImportFile_KeyDown(sender As Object, e As KeyEventArgs) Handles txtImportFile.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call fg_LoadExcel()
        End Select
    End Sub

#Region " 半角に変換 "
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) _
    Handles ContextMenuStrip1.Opening
        ' The menu opens only after a sheet has been loaded and while the selected column index is
        ' at least 1. Column 0 never gets the menu.
        If _GridLoaded = False Then
            e.Cancel = True
            Exit Sub
        End If
        If Me.fg.ColSel < 1 Then
            e.Cancel = True
            Exit Sub
        End If

        ' The menu caption names the field by its header in row 0 of the selected column.
        Dim strTargetFieldName As String = Me.fg(0, Me.fg.ColSel)
        Dim strMenuItemText As String = String.Format("{0} を半角に変換する", strTargetFieldName)
        Me.ctsmiConvertToHalfChar.Text = strMenuItemText
    End Sub

    Private Sub ctsmiConvertToHalfChar_Click(sender As Object, e As EventArgs) Handles ctsmiConvertToHalfChar.Click
        ' Converts the selected column's data rows in place, skipping header row 0 and cells
        ' holding Nothing. Each value is written back as a string. The change lives only in the
        ' grid: reloading the file through refresh or Enter discards it.
        Me.Cursor = Cursors.WaitCursor
        Dim intCol As Integer = Me.fg.ColSel
        For intRow As Integer = 1 To Me.fg.Rows.Count - 1
            If Me.fg(intRow, intCol) Is Nothing Then
                Continue For
            End If
            Dim strValue As String = Me.fg(intRow, intCol).ToString
            ' StrConv with Narrow turns full-width characters into half-width ones. For example,
            ' "ＡＢ１２" becomes "AB12".
            Dim strConverted As String = ConvertToHalfChars(strValue)
            Me.fg(intRow, intCol) = strConverted
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Function ConvertToHalfChars(ByVal value As String) As String
        Dim strResult As String = StrConv(value, VbStrConv.Narrow)
        Return strResult
    End Function
#End Region

#Region " Excel で開く "
    ''' <summary>
    ''' The icon and the context menu item both go through OpenViaExcelApp, so they behave the same.
    ''' </summary>
    Private Sub pbExcelIcon_Click(sender As Object, e As EventArgs) Handles pbExcelIcon.Click
        OpenViaExcelApp()
    End Sub

    Private Sub ctsmiOpenViaExcelApp_Click(sender As Object, e As EventArgs) Handles ctsmiOpenViaExcelApp.Click
        OpenViaExcelApp()
    End Sub

    ''' <summary>
    ''' Hands the path to the shell, which opens it in the program associated with the file type. A
    ''' missing file does nothing, and a failure to start shows its message.
    ''' </summary>
    Private Sub OpenViaExcelApp()
        Dim strFilePath As String = Me.txtImportFile.Text
        If IO.File.Exists(strFilePath) Then
            Try
                Process.Start(strFilePath)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
#End Region

End Class
