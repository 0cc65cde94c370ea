Imports MEisterDataImport
Imports MEisterDataImport.Forms.Dialogs

''' <summary>The import program's start and its wizards' file loading (Excel through the FlexGrid stand-in).</summary>
Public Class ImportWizardTests
    ''' <summary>
    ''' Messages answered in this class are recorded here in order. The Single and Last asserts
    ''' depend on that order.
    ''' </summary>
    Private ReadOnly seen As New List(Of String)
    ''' <summary>
    ''' Each test rewrites this book before loading it.
    ''' </summary>
    Private ReadOnly book As String = Path.Combine(Root, "wizard.xlsx")

    Public Sub New()
        StartServer()
        Install(Server)
    End Sub

    <Fact>
    Public Sub BothWizardsOpenFromTheStart()
        Dim equipment, rent As Boolean
        Ui.Run(AddressOf Import.StartEquipment, Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                                                           ' Next must be disabled before any file is loaded.
                                                                                           ' For the rent wizard, setting rent only proves that
                                                                                           ' its file step appeared.
                                                                                           equipment = Not f.btnNext.Enabled
                                                                                           f.Close()
                                                                                       End Sub))
        Ui.Run(AddressOf Import.StartRentHistory, Ui.Shown(Of FA1_FileSelect_TRentHistory)(Sub(f)
                                                                                               rent = True
                                                                                               f.Close()
                                                                                           End Sub))
        Assert.True(equipment)
        Assert.True(rent)
    End Sub

    ''' <summary>Two sheets: the sheet dialog; the chosen sheet fills the grid and the combos. An .xls loads too.</summary>
    <Fact>
    Public Sub EquipmentWizardLoadsTheChosenSheet()
        ' The first sheet, メモ, is not the data sheet, so the sheet dialog appears and 機器 is
        ' chosen. That gives 3 grid rows (header plus two) and 2 columns, and combo entries after
        ' index 0 equal the headers.
        Xlsx.Write(book, Sheet("メモ", {"x"}), Sheet("機器", {"管理No", "機器名称"}, {"A00001", "輸液ポンプ"}, {"A00002", "シリンジポンプ"}))
        Dim rows, cols As Integer
        Dim combo As String() = Nothing
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
               Ui.Shown(Of SelectSheetNameDialog)(Sub(d)
                                                      d.lstSheetNames.SelectedItem = "機器"
                                                      d.btnOK.PerformClick()
                                                  End Sub),
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          rows = f.fg.Rows.Count
                                                          cols = f.fg.Cols.Count
                                                          combo = f.cboEquipName_Excel.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
                                                          f.Close()
                                                      End Sub, Function(f) f.btnNext.Enabled)}).ToArray())
        Assert.Equal(3, rows)
        Assert.Equal(2, cols)
        Assert.Equal({"管理No", "機器名称"}, combo.Skip(1))

        ' An Excel 97-2003 book (data/equip.xls: one sheet, a header and two rows) loads the same way.
        Dim secondRow As Object = Nothing
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(Path.Combine(RepoRoot(), "tests", "MEister.Tests", "data", "equip.xls")).Concat({
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          ' Row 0 holds the headers, so fg(2, 1) is column 1
                                                          ' of the second data row.
                                                          secondRow = f.fg(2, 1)
                                                          f.Close()
                                                      End Sub, Function(f) f.btnNext.Enabled)}).ToArray())
        Assert.Equal("吸引器", secondRow)
    End Sub

    ''' <summary>A header row with an empty cell, or a cell Excel cannot give a value for, is refused.</summary>
    <Fact>
    Public Sub SheetWithAnEmptyHeaderOrAnUnreadableCellIsRefused()
        ' The header's second cell is Nothing. The one message shown must name column 2 (2列目), and
        ' Next stays disabled.
        Xlsx.Write(book, Sheet("機器", {"管理No", Nothing, "機器名称"}, {"A00001", "x", "輸液ポンプ"}))
        Dim nextEnabled As Boolean = True
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
               Ui.Answer(DialogResult.OK, seen),
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          nextEnabled = f.btnNext.Enabled
                                                          f.Close()
                                                      End Sub)}).ToArray())
        Assert.Contains("項目名が入力されていません", seen.Single())
        Assert.Contains("2列目", seen.Single())
        Assert.False(nextEnabled)

        ' Grid cell (1, 1) holds "#DIV/0!". It must come back painted red, with a message pointing
        ' to red cells, and Next stays disabled.
        Xlsx.Write(book, Sheet("機器", {"管理No", "機器名称"}, {"A00001", "#DIV/0!"}))
        Dim painted As Color
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
               Ui.Answer(DialogResult.OK, seen),
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          painted = f.fg.GetCellRange(1, 1, 1, 1).Style.BackColor
                                                          nextEnabled = f.btnNext.Enabled
                                                          f.Close()
                                                      End Sub)}).ToArray())
        Assert.Contains("赤で塗りつぶされたセル", seen.Last())
        Assert.Equal(Color.Red.ToArgb(), painted.ToArgb())
        Assert.False(nextEnabled)
    End Sub

    ''' <summary>The mapping chosen for a file comes back when the same file is loaded again; refreshed with fewer columns, the combos start over.</summary>
    <Fact>
    Public Sub MappingComesBackForTheSameFile()
        ' The headers are 名称, 番号, メーカ. Index 2 maps 番号 to the number combo, index 1 maps 名称 to the
        ' name combo, and index 3 maps メーカ to the maker combo. Pressing Next and going Back before
        ' closing records the mapping for this file.
        Xlsx.Write(book, Sheet("機器", {"名称", "番号", "メーカ"}, {"輸液ポンプ", "B00001", "テルモ"}))
        Dim restored As Integer() = Nothing, narrowed As Integer() = Nothing
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          f.cboEquipNo_Excel.SelectedIndex = 2
                                                          f.cboEquipName_Excel.SelectedIndex = 1
                                                          f.cboMakerName_Excel.SelectedIndex = 3
                                                          f.btnNext.PerformClick()
                                                      End Sub, Function(f) f.btnNext.Enabled),
               Ui.Shown(Of FA2_DataConfirm)(Sub(f) f.btnBack.PerformClick()),
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f) f.Close())}).ToArray())
        Ui.Run(AddressOf Import.StartEquipment,
               Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
               Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                          restored = {f.cboEquipNo_Excel.SelectedIndex, f.cboEquipName_Excel.SelectedIndex, f.cboMakerName_Excel.SelectedIndex}
                                                          ' The book is rewritten with only two columns before
                                                          ' Refresh. All three combos must return to 0,
                                                          ' including the two whose indexes 1 and 2 would
                                                          ' still fit.
                                                          Xlsx.Write(book, Sheet("機器", {"名称", "番号"}, {"輸液ポンプ", "B00001"}))
                                                          f.btnRefresh.PerformClick()
                                                          narrowed = {f.cboEquipNo_Excel.SelectedIndex, f.cboEquipName_Excel.SelectedIndex, f.cboMakerName_Excel.SelectedIndex}
                                                          f.Close()
                                                      End Sub, Function(f) f.btnNext.Enabled)}).ToArray())
        Assert.Equal({2, 1, 3}, restored)
        Assert.Equal({0, 0, 0}, narrowed)
    End Sub
End Class
