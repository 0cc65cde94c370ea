Imports MEisterDataImport

''' <summary>I1: the equipment import, from the Excel file to the rows in the database.</summary>
Public Class EquipmentImportTests
    Private ReadOnly seen As New List(Of String)
    Private ReadOnly book As String = Path.Combine(Root, "equipment.xlsx")
    ''' <summary>
    ''' The twelve headers are in the same order as the combos in LoadAndMap. Combo i gets
    ''' SelectedIndex i + 1 because entry 0 is not a header, so cboFixedPrice_Excel (i = 9) gets
    ''' index 10, which is Header(9), 定価.
    ''' </summary>
    Private Shared ReadOnly Header As Object() = {"管理No", "機器名称", "メーカ", "型式", "製造番号", "業者", "管理部署", "カテゴリ", "サブカテゴリ", "定価", "耐用年数", "色"}

    Public Sub New()
        StartServer()
        Install(Server)
    End Sub

    ''' <summary>Loads the book, maps every column and presses Next on the file step.</summary>
    Private Function LoadAndMap() As Ui.Step()
        ' Browse loads the book. The mapping step waits until Next is enabled, which shows the
        ' load finished, then maps every column and presses Next.
        Return Import.Browse(Of FA1_FileSelect_MEquipment)(book).Concat({
            Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f)
                                                       Dim combos = {f.cboEquipNo_Excel, f.cboEquipName_Excel, f.cboMakerName_Excel, f.cboModelName_Excel,
                                                           f.cboLotNo_Excel, f.cboSupplierName_Excel, f.cboMangPostName_Excel, f.cboCategoryName_Excel,
                                                           f.cboSubCategoryName1_Excel, f.cboFixedPrice_Excel, f.cboLife_Excel, f.cboAdditionalInfo_Excel1}
                                                       For i = 0 To combos.Length - 1
                                                           combos(i).SelectedIndex = i + 1
                                                       Next
                                                       f.btnNext.PerformClick()
                                                   End Sub, Function(f) f.btnNext.Enabled)}).ToArray()
    End Function

    ''' <summary>Closes the file step once it is the only window left.</summary>
    Private Shared Function CloseWizard() As Ui.Step
        ' The wait condition keeps this step from closing the wizard while a message box or
        ' another form is still open.
        Return Ui.Shown(Of FA1_FileSelect_MEquipment)(Sub(f) f.Close(), Function(f) Application.OpenForms.Count = 1)
    End Function

    <Fact>
    Public Sub ImportRegistersMastersEquipmentAndValues()
        ' The first two rows share maker, model and catalog fields. The third row has only a
        ' number, a name and a lot, so its blank fields test the fallback codes.
        Xlsx.Write(book, Sheet("機器", Header,
            {"A00001", "輸液ポンプ", "テルモ", "TE-171", "L001", "A商事", "ME室", "輸液", "輸液ポンプ類", 100000, 6, "赤"},
            {"A00002", "輸液ポンプ", "テルモ", "TE-171", "L002", "A商事", "ME室", "輸液", "輸液ポンプ類", 100000, 6, "青"},
            {"A00003", "心電図モニタ", Nothing, Nothing, "L003", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}))
        Dim newMakers, newCatalogs, listed As Integer
        Ui.Run(AddressOf Import.StartEquipment, LoadAndMap().Concat({
               Ui.Shown(Of FA2_DataConfirm)(Sub(f)
                                                newMakers = CType(f.fgMaker.DataSource, DataView).Table.Select("新規 = True").Length
                                                newCatalogs = CType(f.fgCatalog.DataSource, DataView).Table.Select("新規 = True").Length
                                                ' Rows.Count - 1 leaves out the grid's header row,
                                                ' so three data rows give 3.
                                                listed = f.fgFormated.Rows.Count - 1
                                                f.btnNext.PerformClick()
                                            End Sub),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen)}).ToArray())
        Assert.Equal(3, listed)
        Assert.Equal(1, newMakers)
        ' One new maker (テルモ) and two new catalogs are expected: one catalog shared by rows one
        ' and two, one for row three.
        Assert.Equal(2, newCatalogs)
        Assert.Contains("3件 登録しました", seen.Last())
        Dim equips = Query("SELECT EquipCode, EquipName, MakerCode, ModelCode, SupplierCode, ManagementPost, CategoryCode, CatalogCode FROM M_Equipment ORDER BY EquipCode")
        Assert.Equal(3, equips.Rows.Count)
        Dim maker = Query("SELECT MakerCode FROM M_Maker WHERE MakerName = N'テルモ'").Rows(0)(0)
        Assert.Equal(2, CInt(maker))
        Assert.Equal(CInt(maker), CInt(equips.Rows(0)("MakerCode")))
        Assert.Equal(CInt(equips.Rows(0)("CatalogCode")), CInt(equips.Rows(1)("CatalogCode")))
        Assert.Equal(101, CInt(equips.Rows(0)("CatalogCode")))
        ' The third row's blank cells resolve to code 1 for maker, model, supplier and post, and
        ' to category ZZZ.
        Assert.Equal({1, 1, 1, 1}, {"MakerCode", "ModelCode", "SupplierCode", "ManagementPost"}.Select(Function(c) CInt(equips.Rows(2)(c))))
        Assert.Equal("ZZZ", equips.Rows(2)("CategoryCode"))
        Assert.Equal("赤", Query("SELECT Value1 FROM T_AdditionalInfoValue WHERE EquipCode = 'A00001'").Rows(0)(0))
    End Sub

    ''' <summary>With every code from A00 to A99 taken, two new categories get two different codes.</summary>
    <Fact>
    Public Sub NewCategoriesGetDistinctCodesWhenTheFirstLetterIsFull()
        ' {0:00} pads n to two digits, giving A00 to A99: all 100 codes under A. The two new
        ' categories are then expected as B00 and B01, not the same code twice.
        For n = 0 To 99
            Query(String.Format("INSERT INTO M_Category (CategoryCode, CategoryName, CurrentSeqNo, SortOrder) VALUES ('A{0:00}', N'既存{0}', 0, 0)", n))
        Next
        Xlsx.Write(book, Sheet("機器", Header,
            {"A00001", "輸液ポンプ", "テルモ", "TE-171", "L001", "A商事", "ME室", "輸液", "輸液ポンプ類", 100000, 6, "赤"},
            {"A00002", "心電図モニタ", "日本光電", "BSM", "L002", "B商事", "病棟", "生体情報", "モニタ", 50000, 6, "青"}))
        Ui.Run(AddressOf Import.StartEquipment, LoadAndMap().Concat({
               Ui.Shown(Of FA2_DataConfirm)(Sub(f) f.btnNext.PerformClick()),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen)}).ToArray())
        Assert.Contains("2件 登録しました", seen.Last())
        Assert.Equal({"B00", "B01"}, Query("SELECT CategoryCode FROM M_Equipment ORDER BY EquipCode").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    ''' <summary>The checks on the file step: each refusal writes nothing.</summary>
    <Fact>
    Public Sub InvalidRowsAreRefused()
        ' This existing row makes the "already registered" case fail. The final count of 1 shows
        ' none of the cases wrote anything.
        Query("INSERT INTO M_Equipment (EquipCode, EquipName) VALUES ('B00001', N'既存')")
        ' Each case gives two data rows and the message fragment expected. A0001 has five
        ' characters; A00001 is repeated; B00001 already exists; the second row has no name.
        Dim cases = {
            ({"A0001", "輸液ポンプ"}, {"A00002", "輸液ポンプ"}, "半角英数 6 文字"),
            ({"A00001", "輸液ポンプ"}, {"A00001", "輸液ポンプ"}, "重複"),
            ({"A00001", "輸液ポンプ"}, {"B00001", "輸液ポンプ"}, "既に登録"),
            ({"A00001", "輸液ポンプ"}, {"A00002", Nothing}, "機器名称 が入力されていない")}
        For Each c In cases
            Xlsx.Write(book, Sheet("機器", Header, c.Item1.Cast(Of Object).ToArray(), c.Item2.Cast(Of Object).ToArray()))
            ' A refused case shows one message, answered OK. The file step is then closed once it
            ' is the only window open.
            Ui.Run(AddressOf Import.StartEquipment, LoadAndMap().Concat({Ui.Answer(DialogResult.OK, seen), CloseWizard()}).ToArray())
            Assert.Contains(c.Item3, seen.Last())
        Next
        Assert.Equal(1, Query("SELECT * FROM M_Equipment").Rows.Count)
    End Sub

    ''' <summary>A failure part-way through the registration rolls every write back.</summary>
    <Fact>
    Public Sub FailureDuringRegistrationRollsBack()
        Xlsx.Write(book, Sheet("機器", Header,
            {"A00001", "輸液ポンプ", "テルモ", "TE-171", "L001", "A商事", "ME室", "輸液", "輸液ポンプ類", 100000, 6, "赤"},
            {"A00002", "心電図モニタ", "日本光電", "BSM", "L002", "B商事", "病棟", "生体情報", "モニタ", 50000, 6, "青"}))
        Ui.Run(AddressOf Import.StartEquipment, LoadAndMap().Concat({
               Ui.Shown(Of FA2_DataConfirm)(Sub(f)
                                                ' Inserting A00002 after the confirm grid is built
                                                ' makes registration fail on the second row after
                                                ' the first row's writes. The asserts then prove
                                                ' those earlier writes were rolled back.
                                                Query("INSERT INTO M_Equipment (EquipCode, EquipName) VALUES ('A00002', N'別の端末で登録')")
                                                f.btnNext.PerformClick()
                                            End Sub),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen),
               Ui.Answer(DialogResult.OK, seen),
               Ui.Shown(Of FA2_DataConfirm)(Sub(f) f.btnBack.PerformClick(), Function(f) Application.OpenForms.Count = 2),
               CloseWizard()}).ToArray())
        Assert.Contains("登録に失敗しました", seen.Last())
        Assert.Equal(0, Query("SELECT * FROM M_Maker WHERE MakerName = N'テルモ'").Rows.Count)
        Assert.Equal(0, Query("SELECT * FROM M_Equipment WHERE EquipCode = 'A00001'").Rows.Count)
        Assert.Equal(0, Query("SELECT * FROM T_AdditionalInfoValue").Rows.Count)
    End Sub
End Class
