' Loads the "インポート用" sheet of a chosen .xls file into the grid fg. It checks that every header
' cell is filled and that no cell holds an error value. Then it lets the user map eight
' rental-history fields to spreadsheet columns through combo boxes. On Next, the required mappings
' are checked, fg_Set2DataTable copies the mapped columns into a typed DataTable, and IsValid
' checks the rows, including a master lookup of each 管理No. The table then goes to
' FA2_DataConfirm_TRentHistory, and this form closes if that dialog returns OK. Each combo's index
' k stands for grid column k-1, because index 0 is the placeholder item.
Imports MedicalSupport.Common.Base
Imports MEisterDataImport.M_Definition
Imports System.IO
Imports C1.Win.C1FlexGrid
Public Class FA1_FileSelect_TRentHistory

    ''' <summary>
    ''' Starts with an empty path, an unbound grid and a blank status line, so nothing can be
    ''' imported until fg_LoadExcel succeeds.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        txtImportFile.Text = ""
        Me.fg.DataSource = Nothing
        tsslblInfo.Text = ""

        'ドロップダウンリストのLabel対応付け
        cboEquipNo_Excel.Tag = Me.lblEquipNo_MEister
        cboDispPostName_Excel.Tag = Me.lblDispPostName_MEister
        cboDateOfRent_Excel.Tag = Me.lblDateOfRent_MEister
        cboDateOfReturnEx_Excel.Tag = Me.lblDateOfReturnEx_MEister
        cboDateOfReturn_Excel.Tag = Me.lblDateOfReturn_MEister
        cboRentPerson_Excel.Tag = Me.lblRentPerson_MEister
        cboReturnPerson_Excel.Tag = Me.lblReturnPerson_MEister
        cboDiseaseName_Excel.Tag = Me.lblDiseaseName_MEister

        ' Enabled only by fg_LoadExcel after the header and cell checks both pass.
        btnNext.Enabled = False

    End Sub

    Private Sub btnFileBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileBrowse.Click
        'イベント:[ファイルを選択する参照ボタン] Click
        Dim dlgExcelFileLoad As New OpenFileDialog()
        Dim strExcelFileName As String

        With dlgExcelFileLoad
            .Title = "インポートするファイルを選択してください。（貸出履歴情報）"
            .Filter = "Microsoft Excel File (*.xls)|*.xls"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' Cancelling exits before the text box is touched, so the previously loaded file and
            ' grid stay as they were.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strExcelFileName = .FileName
            Else
                Exit Sub
            End If
        End With
        txtImportFile.Text = strExcelFileName
        fg_LoadExcel()

    End Sub

    ''' <summary>
    ''' Shared by the browse button and the Enter key in the path box, so a typed path goes through
    ''' the same checks as a browsed one.
    ''' </summary>
    Private Sub fg_LoadExcel()
        Cursor.Current = Cursors.WaitCursor
        Try
            ' A non-empty path that does not exist gets an error message; an empty path fails the
            ' second File.Exists test and exits silently.
            If (txtImportFile.Text.Length > 0) And (Not File.Exists(txtImportFile.Text)) Then
                MessageBox.Show("指定されたファイルが見つかりません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
            If Not File.Exists(txtImportFile.Text) Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            tsslblInfo.Text = "Excelファイルを展開しています..."
            Me.Refresh()
            ' IncludeFixedCells keeps the spreadsheet's first row in grid row 0, which every other
            ' method reads as the header names; data starts at row 1.
            fg.LoadExcel(txtImportFile.Text, "インポート用", FileFlags.IncludeFixedCells)

            ' And (not AndAlso) evaluates both checks, so IsExcelCheck still runs and paints error
            ' cells even when a blank header was already reported.
            If IsValidExcel() And IsExcelCheck() Then
                ComboBoxes_Load()
                btnNext.Enabled = True
                ' Subtracting 1 leaves out the header row, e.g. a sheet with a header and 10 data
                ' rows reports 10.
                tsslblInfo.Text = CMN_GetRecordCountMessage(fg.Rows.Count - 1)
            Else
                ComboBoxes_Clear()
                btnNext.Enabled = False
                tsslblInfo.Text = "もとのExcelファイルを確認してください。"
            End If
            Me.Refresh()
        Catch ex As Exception
            ' An exception message containing "not found" is taken to mean the workbook has no
            ' "インポート用" sheet; anything else is shown with its stack trace.
            If InStr(ex.Message, "not found") > 0 Then
                MessageBox.Show("指定されたExcelファイルには「インポート用」というシートがありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            btnNext.Enabled = False
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Walks header row 0 from left to right and stops at the first blank name, selecting it,
    ''' painting it red and reporting a 1-based column number, e.g. a blank at index 2 is reported
    ''' as "3列目".
    ''' </summary>
    Private Function IsValidExcel() As Boolean
        For i As Integer = 0 To fg.Cols.Count - 1
            If CMN_DBNull2ZeroStr(fg(0, i)) = "" Then
                fg.Select(0, i)
                fg.Focus()
                SetCellColor(0, i, Color.White, Color.Red)
                MessageBox.Show("Excelファイルで項目名が入力されていません。" & vbCrLf & vbCrLf & i + 1 & "列目", "Excelエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub ComboBoxes_Clear()
        Me.cboEquipNo_Excel.Items.Clear()
        Me.cboDispPostName_Excel.Items.Clear()
        Me.cboDateOfRent_Excel.Items.Clear()
        Me.cboDateOfReturnEx_Excel.Items.Clear()
        Me.cboDateOfReturn_Excel.Items.Clear()
        Me.cboRentPerson_Excel.Items.Clear()
        Me.cboReturnPerson_Excel.Items.Clear()
        Me.cboDiseaseName_Excel.Items.Clear()
    End Sub

    ''' <summary>
    ''' Clearing first keeps repeated loads from appending a second set of headers.
    ''' </summary>
    Private Sub ComboBoxes_Load()
        ComboBoxes_Clear()

        ' The placeholder must stay at index 0: fg_Set2DataTable subtracts 1 from SelectedIndex to
        ' get the grid column, and the other methods compare Text against this exact string.
        Me.cboEquipNo_Excel.Items.Add("(選択してください)")
        Me.cboDispPostName_Excel.Items.Add("(選択してください)")
        Me.cboDateOfRent_Excel.Items.Add("(選択してください)")
        Me.cboDateOfReturnEx_Excel.Items.Add("(選択してください)")
        Me.cboDateOfReturn_Excel.Items.Add("(選択してください)")
        Me.cboRentPerson_Excel.Items.Add("(選択してください)")
        Me.cboReturnPerson_Excel.Items.Add("(選択してください)")
        Me.cboDiseaseName_Excel.Items.Add("(選択してください)")

        For i As Integer = 0 To fg.Cols.Count - 1
            Me.cboEquipNo_Excel.Items.Add(fg(0, i))
            Me.cboDispPostName_Excel.Items.Add(fg(0, i))
            Me.cboDateOfRent_Excel.Items.Add(fg(0, i))
            Me.cboDateOfReturnEx_Excel.Items.Add(fg(0, i))
            Me.cboDateOfReturn_Excel.Items.Add(fg(0, i))
            Me.cboRentPerson_Excel.Items.Add(fg(0, i))
            Me.cboReturnPerson_Excel.Items.Add(fg(0, i))
            Me.cboDiseaseName_Excel.Items.Add(fg(0, i))
        Next

        ' Selecting the placeholder on every combo forces the user to choose each mapping again
        ' after every load.
        cboEquipNo_Excel.SelectedIndex = 0
        cboDispPostName_Excel.SelectedIndex = 0
        cboDateOfRent_Excel.SelectedIndex = 0
        cboDateOfReturnEx_Excel.SelectedIndex = 0
        cboDateOfReturn_Excel.SelectedIndex = 0
        cboRentPerson_Excel.SelectedIndex = 0
        cboReturnPerson_Excel.SelectedIndex = 0
        cboDiseaseName_Excel.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Builds one DataTable row for each grid row from 1 upward, reading each field from the column
    ''' picked in its combo. For example, choosing the third header for 管理No gives SelectedIndex 3,
    ''' so the value comes from grid column 2. Any exception is shown and turned into Nothing, which
    ''' btnNext_Click treats as a stop.
    ''' </summary>
    Private Function fg_Set2DataTable() As DataTable
        Try
            Cursor.Current = Cursors.WaitCursor
            tsslblInfo.Text = "データを展開しています..."
            Me.Refresh()
            '----------------------------------------------------------------------------------------------------
            'テーブルとカラムを作る
            Dim newDataTable As New DataTable()
            newDataTable.Columns.Add("管理No", GetType(String))
            newDataTable.Columns.Add("貸出先部署名", GetType(String))
            ' The three date columns are typed DateTime, so a cell value that cannot be stored as
            ' a date raises an exception and ends up in the Catch below.
            newDataTable.Columns.Add("貸出開始日時", GetType(DateTime))
            newDataTable.Columns.Add("返却予定日", GetType(DateTime))
            newDataTable.Columns.Add("返却日時", GetType(DateTime))
            newDataTable.Columns.Add("貸出担当者名", GetType(String))
            newDataTable.Columns.Add("返却担当者名", GetType(String))
            newDataTable.Columns.Add("感染症名", GetType(String))

            Dim newRow As DataRow
            For irow As Integer = 1 To fg.Rows.Count - 1
                newRow = newDataTable.NewRow
                ' 管理No, 貸出先部署名, 貸出開始日時 and 貸出担当者名 are read without a placeholder test, because
                ' btnNext_Click refuses to get here unless those four are mapped.
                newRow("管理No") = fg(irow, cboEquipNo_Excel.SelectedIndex - 1)
                newRow("貸出先部署名") = fg(irow, cboDispPostName_Excel.SelectedIndex - 1)
                newRow("貸出開始日時") = CMN_DBNull2ZeroDt(fg(irow, cboDateOfRent_Excel.SelectedIndex - 1))

                ' The optional fields are stored as DBNull when left on the placeholder, so
                ' IsValid and later steps can tell "not mapped" apart from a mapped but empty
                ' cell.
                If cboDateOfReturnEx_Excel.Text <> "(選択してください)" Then
                    newRow("返却予定日") = CMN_DBNull2ZeroDt(fg(irow, cboDateOfReturnEx_Excel.SelectedIndex - 1))
                Else
                    newRow("返却予定日") = DBNull.Value
                End If

                If cboDateOfReturn_Excel.Text <> "(選択してください)" Then
                    newRow("返却日時") = CMN_DBNull2ZeroDt(fg(irow, cboDateOfReturn_Excel.SelectedIndex - 1))
                Else
                    newRow("返却日時") = DBNull.Value
                End If

                newRow("貸出担当者名") = fg(irow, cboRentPerson_Excel.SelectedIndex - 1)

                If cboReturnPerson_Excel.Text <> "(選択してください)" Then
                    newRow("返却担当者名") = CMN_DBNull2ZeroStr(fg(irow, cboReturnPerson_Excel.SelectedIndex - 1))
                Else
                    newRow("返却担当者名") = DBNull.Value
                End If

                If cboDiseaseName_Excel.Text <> "(選択してください)" Then
                    newRow("感染症名") = CMN_DBNull2ZeroStr(fg(irow, cboDiseaseName_Excel.SelectedIndex - 1))
                Else
                    newRow("感染症名") = DBNull.Value
                End If

                newDataTable.Rows.Add(newRow)


            Next
            tsslblInfo.Text = ""
            Me.Refresh()

            Cursor.Current = Cursors.Default
            Return newDataTable

        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラーが発生しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the four required mappings in a fixed order and stops at the first one still on the
    ''' placeholder, focusing it and turning its label magenta. The return and disease fields may
    ''' stay unmapped.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        'イベント:[次へ]ボタン Click

        If cboEquipNo_Excel.Text = "(選択してください)" Then
            cboEquipNo_Excel.Focus()
            cboEquipNo_Excel.Select()
            CType(cboEquipNo_Excel.Tag, Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「管理No」に該当する項目を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If cboDispPostName_Excel.Text = "(選択してください)" Then
            cboDispPostName_Excel.Focus()
            cboDispPostName_Excel.Select()
            CType(cboDispPostName_Excel.Tag, Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「貸出先部署」に該当する項目を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If cboDateOfRent_Excel.Text = "(選択してください)" Then
            cboDateOfRent_Excel.Focus()
            cboDateOfRent_Excel.Select()
            CType(cboDateOfRent_Excel.Tag, Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「貸出開始日時」に該当する項目を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If cboRentPerson_Excel.Text = "(選択してください)" Then
            cboRentPerson_Excel.Focus()
            cboRentPerson_Excel.Select()
            CType(cboRentPerson_Excel.Tag, Label).BackColor = Color.Magenta
            MessageBox.Show("読み込んだ Excel ファイルの項目から 「貸出担当者」に該当する項目を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim tmpDataTable As DataTable
        'バリデーション
        Cursor.Current = Cursors.WaitCursor
        ' Both building the table and validating it must succeed before the confirmation form
        ' opens; either failure has already shown its own message.
        tmpDataTable = fg_Set2DataTable()
        If IsNothing(tmpDataTable) Then
            Cursor.Current = Cursors.Default
            Exit Sub
        Else
            If Not IsValid(tmpDataTable) Then
                Cursor.Current = Cursors.Default
                Exit Sub
            End If
        End If
        ' The confirmation form gets the built table as its source, and this form closes only when
        ' that form returns OK. Otherwise the user can change the mappings and press Next again.
        Dim FD2 As New FA2_DataConfirm_TRentHistory
        With FD2
            .FormSource = tmpDataTable
            .Owner = Me
            .WindowState = Me.WindowState
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        End With
        FD2.Dispose()

    End Sub
    ''' <summary>
    ''' Scans every grid cell, header row included, and paints red each cell whose value is an
    ''' Exception object. The scan does not stop at the first hit, so all such cells are marked
    ''' before the single message is shown.
    ''' </summary>
    Private Function IsExcelCheck() As Boolean
        '-----------------目的-------------------------------------------------------------------------------------------
        '導入したExcelの表示時に変換できない要素を特定のCOLORにする
        'その後、データ化したとき入力チェックがvalidになり登録されないので配慮が必要か。
        '　#N/A				COLOR_INDEX_1
        '　#NAME?			COLOR_INDEX_7
        '　#REF!			    COLOR_INDEX_10
        '　#DIV/0!		    COLOR_INDEX_9
        '　#NUM!			    COLOR_INDEX_4
        '　#NULL!			COLOR_INDEX_5
        '　#VALUE!			COLOR_INDEX_6

        Dim objColor As Object
        Dim i As Integer
        Dim y As Integer
        Dim boolExcelChk As Boolean = True
        Try
            For i = 0 To fg.Rows.Count - 1
                For y = 0 To fg.Cols.Count - 1
                    objColor = fg(i, y)
                    If TypeOf objColor Is System.Exception Then
                        SetCellColor(i, y, Color.White, Color.Red)
                        boolExcelChk = False
                    End If
                Next
            Next
            If boolExcelChk = False Then
                MessageBox.Show("赤で塗りつぶされたセルに不正な値があります。" & vbCrLf & "Excelファイルを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return boolExcelChk
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Debugger.IsAttached Then Debugger.Break()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates a style named after the cell's coordinates, e.g. row 3, column 2 gives "Style_3_2",
    ''' and applies it to that single cell only.
    ''' </summary>
    Private Sub SetCellColor(ByVal Row As Integer, ByVal Col As Integer, ByVal ForeColor As Color, ByVal BackColor As Color)
        Dim strStyleName As String
        Dim SS As CellStyle
        Dim rg As CellRange

        strStyleName = "Style_" & Row & "_" & Col

        SS = fg.Styles.Add(strStyleName)
        With SS
            .ForeColor = ForeColor
            .BackColor = BackColor
        End With

        rg = fg.GetCellRange(Row, Col, Row, Col)
        rg.Style = fg.Styles(strStyleName)
    End Sub

    ''' <summary>
    ''' Sorts the rows by 管理No and projects the six checked columns into a new table. It then runs
    ''' one full pass per rule and returns False at the first failure, so an error in a later rule
    ''' is reported only once every row passes the earlier rules.
    ''' </summary>
    Private Function IsValid(ByVal DataSource As DataTable) As Boolean
        '←「管理No」「貸出先部署」「貸出開始日時」「貸出担当者」「返却日時」「返却担当者」は入力が必須の項目及び 管理Noの存在特性の規制数値。
        '　フィールドの規制など？（マスタから　整合性など）

        Dim DV As New DataView(DataSource, "", "管理No ASC", DataViewRowState.CurrentRows)
        Dim DTL As DataTable
        DTL = DV.ToTable("EquipNo", False, "管理No", "貸出先部署名", "貸出開始日時", "貸出担当者名", "返却日時", "返却担当者名")


        For irow As Integer = 0 To DTL.Rows.Count - 1
            If CMN_DBNull2ZeroStr(DTL.Rows(irow).Item("管理No")) = "" Then
                MessageBox.Show("管理No が入力されていない行があります。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                ' The length test uses the string form, so for example a five-character value
                ' fails here before any database lookup.
                If DTL.Rows(irow).Item("管理No").ToString.Length <> 6 Then
                    MessageBox.Show("管理No は半角英数 6 文字で入力してください。" & vbCrLf & vbCrLf & "[" & DTL.Rows(irow).Item("管理No") & "]", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Else
                    ' Each row queries the equipment master on its own, so a 管理No that appears
                    ' several times is looked up once per row.
                    If Not ADO_IsExist(DTL.Rows(irow).Item("管理No"), enmMasterName.M_Equipment) Then
                        MessageBox.Show("この 管理No は登録されていません。" & vbCrLf & vbCrLf & "[" & DTL.Rows(irow).Item("管理No") & "]", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End If
                End If
            End If
        Next

        For irow As Integer = 0 To DTL.Rows.Count - 1
            If CMN_DBNull2ZeroStr(DTL.Rows(irow).Item("貸出先部署名")) = "" Then
                MessageBox.Show("貸出先部署名 が入力されていない行があります。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        For irow As Integer = 0 To DTL.Rows.Count - 1
            ' Date.MinValue is the "no date" value returned by CMN_DBNull2ZeroDt, so it counts as
            ' a missing start date.
            If CMN_DBNull2ZeroDt(DTL.Rows(irow).Item("貸出開始日時")) = Date.MinValue Then
                MessageBox.Show("貸出開始日時 が入力されていない行があります。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        For irow As Integer = 0 To DTL.Rows.Count - 1
            ' In Visual Basic, comparing a String to Nothing with = is also true for an empty
            ' string, so this test rejects blank names like the other checks.
            If CMN_DBNull2ZeroStr(DTL.Rows(irow).Item("貸出担当者名")) = Nothing Then
                MessageBox.Show("貸出担当者名 が入力されていない行があります。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Next

        ' A return person is required only on rows that have a return date; rows without a return
        ' date may leave it empty.
        For irow As Integer = 0 To DTL.Rows.Count - 1
            If CMN_DBNull2ZeroDt(DTL.Rows(irow).Item("返却日時")) <> Date.MinValue Then
                If CMN_DBNull2ZeroStr(DTL.Rows(irow).Item("返却担当者名")) = "" Then
                    MessageBox.Show("返却日時 が入力されているのに 返却担当者名 が入力されていない行があります。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        Next


        Return True
    End Function

    ''' <summary>
    ''' Closes without importing anything.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        'イベント:[戻る]ボタン Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by all eight combos: the label turns orange once a column is chosen and goes back to
    ''' the normal control color on the placeholder, which also clears the magenta set by
    ''' btnNext_Click.
    ''' </summary>
    Private Sub cboExcel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEquipNo_Excel.SelectedIndexChanged, cboDispPostName_Excel.SelectedIndexChanged, cboDateOfRent_Excel.SelectedIndexChanged, cboDateOfReturnEx_Excel.SelectedIndexChanged, cboDateOfReturn_Excel.SelectedIndexChanged, cboRentPerson_Excel.SelectedIndexChanged, cboReturnPerson_Excel.SelectedIndexChanged, cboDiseaseName_Excel.SelectedIndexChanged
        If CType(sender, ComboBox).Text = "(選択してください)" Then
            CType(CType(sender, ComboBox).Tag, Label).BackColor = System.Drawing.SystemColors.Control
        Else
            CType(CType(sender, ComboBox).Tag, Label).BackColor = Color.Orange
        End If

    End Sub

    Private Sub txtImportFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtImportFile.KeyDown
        'イベント:[txtImportFile] KeyDown

        Select Case e.KeyCode
            ' Pressing Enter reloads the grid from the typed path, rerunning every check and
            ' resetting all mappings.
            Case Keys.Enter
                fg_LoadExcel()
        End Select

    End Sub

End Class
