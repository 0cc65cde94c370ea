Imports MEisterDataImport

''' <summary>I2: the rent-history import, from the Excel file to T_RentHistory.</summary>
Public Class RentHistoryImportTests
    ''' <summary>
    ''' Collects each answered message box's text in order through Ui.Answer; the tests check only
    ''' the last entry, which is the final message the program showed.
    ''' </summary>
    Private ReadOnly seen As New List(Of String)
    ''' <summary>
    ''' Each test rewrites this workbook through Xlsx.Write, which deletes any earlier file first.
    ''' </summary>
    Private ReadOnly book As String = Path.Combine(Root, "rent.xlsx")
    ''' <summary>
    ''' Column titles in the same order as the combos in LoadAndMap; InvalidRowsAreRefused uses only
    ''' the first six or four.
    ''' </summary>
    Private Shared ReadOnly Header As Object() = {"管理No", "貸出先", "貸出日", "貸出者", "返却日", "返却者", "感染症"}

    ''' <summary>
    ''' xunit builds a new instance for each test, so every test starts with a fresh database, a
    ''' fresh install and only equipment A00001 and A00002; the unknown code B00009 is refused
    ''' because of this.
    ''' </summary>
    Public Sub New()
        StartServer()
        Install(Server)
        Query("INSERT INTO M_Equipment (EquipCode, EquipName, MakerCode, ModelCode, SupplierCode, ManagementPost, CategoryCode, CategoryCodeSub1) " &
              "VALUES ('A00001', N'輸液ポンプ', 1, 1, 1, 1, 'ZZZ', 'sZZZ')")
        Query("INSERT INTO M_Equipment (EquipCode, EquipName, MakerCode, ModelCode, SupplierCode, ManagementPost, CategoryCode, CategoryCodeSub1) " &
              "VALUES ('A00002', N'心電図モニタ', 1, 1, 1, 1, 'ZZZ', 'sZZZ')")
    End Sub

    ''' <summary>Loads the book and maps the columns given by their indices (0 leaves one unmapped).</summary>
    Private Function LoadAndMap(ParamArray indices As Integer()) As Ui.Step()
        ' The last step waits until btnNext is enabled, so the mapping is made only once the form
        ' has read the book's columns.
        Return Import.Browse(Of FA1_FileSelect_TRentHistory)(book).Concat({
            Ui.Shown(Of FA1_FileSelect_TRentHistory)(Sub(f)
                                                         ' Combos are listed in Header's order, so
                                                         ' LoadAndMap(1, 2, 3, 4, 5, 6, 7) maps each field to
                                                         ' the book column at the same position.
                                                         Dim combos = {f.cboEquipNo_Excel, f.cboDispPostName_Excel, f.cboDateOfRent_Excel, f.cboRentPerson_Excel,
                                                             f.cboDateOfReturn_Excel, f.cboReturnPerson_Excel, f.cboDiseaseName_Excel}
                                                         ' Only the first indices.Length combos are set; the
                                                         ' later ones keep whatever the form gave them.
                                                         For i = 0 To indices.Length - 1
                                                             combos(i).SelectedIndex = indices(i)
                                                         Next
                                                         f.btnNext.PerformClick()
                                                     End Sub, Function(f) f.btnNext.Enabled)}).ToArray()
    End Function

    <Fact>
    Public Sub ImportRegistersTheHistoryRows()
        ' The second row leaves the return and disease cells empty, so those cells are not written
        ' and the row should import with no return.
        Xlsx.Write(book, Sheet("インポート用", Header,
            {"A00001", "3階病棟", #1/5/2024 10:00:00 AM#, "山田 太郎", #1/8/2024 9:30:00 AM#, "鈴木 花子", "MRSA"},
            {"A00002", "ICU", #2/1/2024 8:00:00 AM#, "新人 一郎", Nothing, Nothing, Nothing}))
        ' These counts are read while the confirm form is open, but they are checked only after
        ' Ui.Run returns.
        Dim newPosts, newDiseases, returnUsers As Integer
        ' The steps come in order: file form, confirm form, Yes to a confirmation and OK to the
        ' result. Ui.Run fails if any step is left unplayed.
        Ui.Run(AddressOf Import.StartRentHistory, LoadAndMap(1, 2, 3, 4, 5, 6, 7).Concat({
               Ui.Shown(Of FA2_DataConfirm_TRentHistory)(Sub(f)
                                                             ' The grid's row count less one is taken as the
                                                             ' number of new entries. The book holds two posts
                                                             ' and one disease, and the test expects 2 and 1.
                                                             newPosts = f.fgDispPost.Rows.Count - 1
                                                             newDiseases = f.fgDisease.Rows.Count - 1
                                                             returnUsers = CType(f.fgReturnUser.DataSource, DataView).Table.Select("ユーザ名 = '不明 *'").Length
                                                             f.btnNext.PerformClick()
                                                         End Sub),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen)}).ToArray())
        ' The result box is the last message answered, so its text ends seen.
        Assert.Contains("2件 登録しました", seen.Last())
        Assert.Equal(2, newPosts)
        Assert.Equal(1, newDiseases)
        Assert.Equal(1, returnUsers)
        ' ORDER BY EquipCode puts A00001's row first and A00002's second.
        Dim rows = Query("SELECT EquipCode, EquipName, DispositionPostCode, DispositionPostName, DateOfRent, DateOfReturn, UserCode, UserName, " &
                         "UserCode_Return, DiseaseCode, DiseaseName FROM T_RentHistory ORDER BY EquipCode")
        Assert.Equal(2, rows.Rows.Count)
        Dim first = rows.Rows(0)
        Assert.Equal("輸液ポンプ", first("EquipName"))
        Assert.Equal(#1/5/2024 10:00:00 AM#, CDate(first("DateOfRent")))
        Assert.Equal(#1/8/2024 9:30:00 AM#, CDate(first("DateOfReturn")))
        Assert.Equal(2, CInt(first("UserCode")))
        Assert.Equal(3, CInt(first("UserCode_Return")))
        Assert.Equal(101, CInt(first("DiseaseCode")))
        ' The post's code is not fixed in the test; it is looked up by name in M_Post.
        Assert.Equal(CInt(Query("SELECT PostCode FROM M_Post WHERE PostName = N'3階病棟'").Rows(0)(0)), CInt(first("DispositionPostCode")))
        Assert.Equal("新人 一郎", rows.Rows(1)("UserName"))
        ' An empty cell in the book must give NULL, not a default date.
        Assert.True(IsDBNull(rows.Rows(1)("DateOfReturn")))
    End Sub

    ''' <summary>The file step's checks: each refusal writes nothing; unmapped optional columns still import.</summary>
    <Fact>
    Public Sub InvalidRowsAreRefused()
        ' Each case changes one field of a valid six-column row and pairs it with the expected
        ' message fragment. The changed fields are an unknown equipment code, a missing post, rent
        ' date or renter, and a return date with no returner.
        Dim cases = {
            ({"B00009", "ICU", #2/1/2024#, "山田 太郎", Nothing, Nothing}, "登録されていません"),
            ({"A00001", Nothing, #2/1/2024#, "山田 太郎", Nothing, Nothing}, "貸出先部署名 が入力されていない"),
            ({"A00001", "ICU", Nothing, "山田 太郎", Nothing, Nothing}, "貸出開始日時 が入力されていない"),
            ({"A00001", "ICU", #2/1/2024#, Nothing, Nothing, Nothing}, "貸出担当者名 が入力されていない"),
            ({"A00001", "ICU", #2/1/2024#, "山田 太郎", #2/2/2024#, Nothing}, "返却担当者名 が入力されていない")}
        For Each c In cases
            Xlsx.Write(book, Sheet("インポート用", Header.Take(6).ToArray(), c.Item1.Cast(Of Object).ToArray()))
            ' The refusal is answered OK. The file form stays open after it, so the test closes it
            ' to end the program's start.
            Ui.Run(AddressOf Import.StartRentHistory, LoadAndMap(1, 2, 3, 4, 5, 6).Concat({Ui.Answer(DialogResult.OK, seen),
                   Ui.Shown(Of FA1_FileSelect_TRentHistory)(Sub(f) f.Close())}).ToArray())
            Assert.Contains(c.Item2, seen.Last())
        Next
        ' None of the five refused files wrote a row.
        Assert.Equal(0, Query("SELECT * FROM T_RentHistory").Rows.Count)

        ' Only four columns are mapped; the return and disease combos are not set, yet one row is
        ' still expected.
        Xlsx.Write(book, Sheet("インポート用", Header.Take(4).ToArray(), {"A00001", "ICU", #2/1/2024#, "山田 太郎"}))
        Ui.Run(AddressOf Import.StartRentHistory, LoadAndMap(1, 2, 3, 4).Concat({
               Ui.Shown(Of FA2_DataConfirm_TRentHistory)(Sub(f) f.btnNext.PerformClick()),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen)}).ToArray())
        Assert.Equal(1, Query("SELECT * FROM T_RentHistory").Rows.Count)
    End Sub

    ''' <summary>A failure part-way through the registration rolls every write back.</summary>
    <Fact>
    Public Sub FailureDuringRegistrationRollsBack()
        Xlsx.Write(book, Sheet("インポート用", Header,
            {"A00001", "3階病棟", #1/5/2024 10:00:00 AM#, "山田 太郎", Nothing, Nothing, "MRSA"}))
        ' After the failure, the steps answer three boxes. They go back from the confirm form once
        ' only two forms are open, then close the file form when it is the last one open.
        Ui.Run(AddressOf Import.StartRentHistory, LoadAndMap(1, 2, 3, 4, 5, 6, 7).Concat({
               Ui.Shown(Of FA2_DataConfirm_TRentHistory)(Sub(f)
                                                             ' Code 101 is inserted directly before registration;
                                                             ' ImportRegistersTheHistoryRows saw the new disease
                                                             ' get this code, so the program's registration meets
                                                             ' a row already holding it.
                                                             Query("INSERT INTO M_Disease (DiseaseCode, DiseaseName) VALUES (101, N'別の端末で登録')")
                                                             f.btnNext.PerformClick()
                                                         End Sub),
               Ui.Answer(DialogResult.Yes, seen),
               Ui.Answer(DialogResult.OK, seen),
               Ui.Answer(DialogResult.OK, seen),
               Ui.Shown(Of FA2_DataConfirm_TRentHistory)(Sub(f) f.btnBack.PerformClick(), Function(f) Application.OpenForms.Count = 2),
               Ui.Shown(Of FA1_FileSelect_TRentHistory)(Sub(f) f.Close(), Function(f) Application.OpenForms.Count = 1)}).ToArray())
        Assert.Contains("登録に失敗しました", seen.Last())
        ' The new post was written earlier in the same registration, so finding no such post shows
        ' that the write was rolled back too.
        Assert.Equal(0, Query("SELECT * FROM M_Post WHERE PostName = N'3階病棟'").Rows.Count)
        Assert.Equal(0, Query("SELECT * FROM T_RentHistory").Rows.Count)
    End Sub
End Class
