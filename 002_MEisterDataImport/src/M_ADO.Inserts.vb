' Inserts imported master rows into SQL Server tables (suppliers, posts, diseases, categories, sub
' categories, catalog items), writes one rental history row, and loads the additional-info
' captions. Each AddNew_M_ function walks the given DataTable, inserts only rows whose 新規 column
' is True, and returns how many rows it inserted, or -1 after showing a message box. Every insert
' runs on the shared M_Definition.GdbCONN inside M_Definition.GdbTX. None of these functions
' commits or rolls back, so the caller owns the connection and transaction and decides what
' happens to inserts already made before a failure. ADO_GetAdditionalInfoCaption opens the shared
' connection if needed and copies the first result row into M_Definition.Additionalinfo.
Imports System.Data.SqlClient
Imports System.Reflection

Partial Module M_ADO
	''' <summary>
	''' Import/M_Supplierへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks></remarks>
	Public Function ADO_AddNew_M_Supplier(dt As DataTable) As Integer
		' The counter only grows after a successful ExecuteNonQuery; on an exception the count is
		' discarded and -1 returned, while rows already inserted stay pending in GdbTX.
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				' Rows not flagged as new are skipped entirely, so an all-False table returns 0
				' and touches nothing.
				If dt.Rows(i)("新規") = True Then
					Dim strSQL As String
					strSQL = "INSERT INTO M_Supplier ("
					strSQL += "SupplierCode, SupplierName, SupplierKana "
					strSQL += ") VALUES ( "
					strSQL += "@SupplierCode, "
					strSQL += "@SupplierName, "
					strSQL += "@SupplierKana"
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						' The code is passed as the raw column value with no & "", unlike the
						' name, so its type comes from the DataTable column.
						.Parameters.AddWithValue("@SupplierCode", dt.Rows(i)("業者コード"))
						' Concatenating with "" turns a DBNull name into an empty string, so the
						' name is never sent as NULL.
						.Parameters.AddWithValue("@SupplierName", dt.Rows(i)("業者名") & "")
						' The kana column is derived from the name, not read from the table:
						' hiragana is first converted to katakana and then everything to
						' half-width, so "あいう" becomes "ｱｲｳ"; characters with no katakana form
						' pass through the first step unchanged.
						.Parameters.AddWithValue("@SupplierKana", StrConv(StrConv(dt.Rows(i)("業者名") & "", vbKatakana), vbNarrow))
						.Connection = M_Definition.GdbCONN        'コネクション
						' SqlClient requires the command to carry the pending transaction when its
						' connection has one, otherwise ExecuteNonQuery throws.
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_Supplier = cnt

		Catch oExcept As Exception
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & oExcept.StackTrace
			MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_Supplier = -1
		End Try

	End Function
	''' <summary>
	''' Import/M_Postへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks></remarks>
	Public Function ADO_AddNew_M_Post(dt As DataTable) As Integer
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				If dt.Rows(i)("新規") = True Then
					Dim strSQL As String
					strSQL = "INSERT INTO M_POST ("
					strSQL += "PostCode, PostName, SortOrder, FacilityCode "
					strSQL += ") VALUES ("
					strSQL += "@PostCode, "
					strSQL += "@PostName, "
					' SortOrder is a literal, 0 in automatic sort mode and 99999 otherwise, so
					' manually sorted new posts land after existing ones with smaller values.
					If M_Definition.POSTInfo.SortType = M_Definition.SortedBy.Automatic Then
						strSQL += "0, "
					Else
						strSQL += "99999, "
					End If
					' FacilityCode is always inserted as 0 for imported posts.
					strSQL += "0"
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@PostCode", dt.Rows(i)("部署コード"))
						.Parameters.AddWithValue("@PostName", dt.Rows(i)("部署名") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_Post = cnt

		Catch oExcept As Exception
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & oExcept.StackTrace
			MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_Post = -1
		End Try

	End Function
	''' <summary>
	''' Import/M_Diseaseへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks></remarks>
	Public Function ADO_AddNew_M_Disease(dt As DataTable) As Integer
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				If dt.Rows(i)("新規") = True Then
					Dim strSQL As String
					strSQL = "INSERT INTO M_Disease ("
					strSQL += "DiseaseCode, DiseaseName, Memo "
					strSQL += ") VALUES ("
					strSQL += "@DiseaseCode, "
					strSQL += "@DiseaseName, "
					' Memo is always NULL for imported diseases; only code and name come from the
					' table.
					strSQL += "NULL "
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@DiseaseCode", dt.Rows(i)("感染症コード"))
						.Parameters.AddWithValue("@DiseaseName", dt.Rows(i)("感染症名") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_Disease = cnt

		Catch oExcept As Exception
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & oExcept.StackTrace
			MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_Disease = -1
		End Try

	End Function
	''' <summary>
	''' Import/M_Categoryへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks>２つの表を使うので複雑</remarks>
	Public Function ADO_AddNew_M_Category(dt As DataTable) As Integer
		' Each new row produces two inserts, but cnt counts it once, so the return value is the
		' number of categories, not database rows.
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				If dt.Rows(i)("新規") = True Then
					Dim strSQL As String
					'-- M_Category --
					strSQL = "INSERT INTO M_Category ("
					strSQL += "CategoryCode, CategoryName, CurrentSeqNo, SortOrder "
					strSQL += ") VALUES ( "
					strSQL += "@CategoryCode, "
					strSQL += "@CategoryName, "
					' CurrentSeqNo starts at 0 for every new category.
					strSQL += "0, "
					' The sort mode read here is the same POSTInfo.SortType setting used for
					' posts, giving 0 or 99999.
					If M_Definition.POSTInfo.SortType = M_Definition.SortedBy.Automatic Then
						strSQL += "0"
					Else
						strSQL += "99999"
					End If
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@CategoryCode", dt.Rows(i)("カテゴリコード") & "")
						.Parameters.AddWithValue("@CategoryName", dt.Rows(i)("カテゴリ名") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					'-- M_CategoryColor --
					strSQL = "INSERT INTO M_CategoryColor ("
					strSQL += "CategoryCode, R, G, B "
					strSQL += ") VALUES ( "
					strSQL += "@CategoryCode, "
					strSQL += "0, 0, 0"
					strSQL += ")"
					' A fresh command is needed because the first one already holds an
					' @CategoryCode parameter; re-adding it to the same collection would duplicate
					' the name.
					cmd = New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@CategoryCode", dt.Rows(i)("カテゴリコード") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_Category = cnt

		Catch oExcept As Exception
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & oExcept.StackTrace
			MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_Category = -1
		End Try

	End Function
	''' <summary>
	''' Import/M_SubCategoryへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks>２つの表を使うので複雑</remarks>
	Public Function ADO_AddNew_M_SubCategory(dt As DataTable) As Integer
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				If dt.Rows(i)("新規") = True Then
					Dim strSQL As String
					'-- M_Category --
					strSQL = "INSERT INTO M_Category ("
					strSQL += "CategoryCode, CategoryName, CurrentSeqNo, SortOrder "
					strSQL += ") VALUES ( "
					strSQL += "@CategoryCode, "
					strSQL += "@CategoryName, "
					strSQL += "0, "
					If M_Definition.POSTInfo.SortType = M_Definition.SortedBy.Automatic Then
						strSQL += "0"
					Else
						strSQL += "99999"
					End If
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@CategoryCode", dt.Rows(i)("サブカテゴリコード") & "")
						.Parameters.AddWithValue("@CategoryName", dt.Rows(i)("サブカテゴリ名") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					'-- M_CategoryColor --
					strSQL = "INSERT INTO M_CategoryColor ("
					strSQL += "CategoryCode, R, G, B "
					strSQL += ") VALUES ( "
					strSQL += "@CategoryCode, "
					strSQL += "0, 0, 0"
					strSQL += ")"
					cmd = New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@CategoryCode", dt.Rows(i)("サブカテゴリコード") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_SubCategory = cnt

		Catch oExcept As Exception
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & oExcept.StackTrace
			MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_SubCategory = -1
		End Try

	End Function
	''' <summary>
	''' Import/M_Catalogへの新規行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks></remarks>
	Public Function ADO_AddNew_M_Catalog(dt As DataTable) As Integer
		' strSQL is declared outside the Try so the Catch can show the statement text that was
		' being executed.
		Dim strSQL As String
		Dim cnt As Integer = 0
		Try
			For i As Integer = 0 To dt.Rows.Count - 1
				If dt.Rows(i)("新規") = True Then
					strSQL = "INSERT INTO M_Catalog ("
					strSQL += "CatalogCode, CatalogName, CategoryCode, CategoryCodeSub1, CategoryCodeSub2, ModelCode, "
					strSQL += "SupplierCode, MakerCode, ApprovalNo, "
					strSQL += "EndOfSales, EndOfSupport, BoughtF, FixedPrice, MainteContract, ContractInterval, ContractCost, "
					strSQL += "Life, PeriodicCheckA, PeriodicCheckB, ClassDivCode, ExMainteDivCode, DateOfRegistration "
					strSQL += ", Capacitance "
					strSQL += ") VALUES ( "
					strSQL += "@CatalogCode, "
					strSQL += "@CatalogName, "
					strSQL += "@CategoryCode, "
					strSQL += "@CategoryCodeSub1, "
					' The column list is fixed, so each optional value writes either a NULL
					' literal or its placeholder in the same position; the parameter itself is
					' still added below even when unused.
					If M_Common.CMN_DBNull2ZeroStr(dt.Rows(i)("サブカテゴリコード2")) = "" Then
						strSQL += "NULL, "
					Else
						strSQL += "@CategoryCodeSub2, "
					End If
					strSQL += "@ModelCode, "
					strSQL += "@SupplierCode, "
					strSQL += "@MakerCode, "
					If M_Common.CMN_DBNull2ZeroStr(dt.Rows(i)("医療用承認番号")) = "" Then
						strSQL += "NULL, "
					Else
						strSQL += "@ApprovalNo, "
					End If
					' EndOfSales and EndOfSupport are 0.
					strSQL += "0, 0, 1, "		'BoughtF=固定値=1
					strSQL += "@FixedPrice, "
					strSQL += "0, 0, 0, "			'MainteContract, ContractInterval, ContractCost
					strSQL += "@Life, "
					' PeriodicCheckA, PeriodicCheckB, ClassDivCode and ExMainteDivCode are 0, and
					' DateOfRegistration takes the server's current time.
					strSQL += "0, 0, 0, 0, getdate() "
					If M_Common.CMN_DBNull2ZeroStr(dt.Rows(i)("電気容量")) = "" Then
						strSQL += ", NULL "
					Else
						strSQL += ", @Capacitance "
					End If
					strSQL += ")"
					Dim cmd As New SqlCommand
					With cmd
						.CommandType = CommandType.Text
						.CommandText = strSQL
						.Parameters.AddWithValue("@CatalogCode", dt.Rows(i)("カタログコード"))
						.Parameters.AddWithValue("@CatalogName", dt.Rows(i)("カタログ機器名称") & "")
						.Parameters.AddWithValue("@CategoryCode", dt.Rows(i)("カテゴリコード") & "")
						.Parameters.AddWithValue("@CategoryCodeSub1", dt.Rows(i)("サブカテゴリコード1") & "")
						.Parameters.AddWithValue("@CategoryCodeSub2", dt.Rows(i)("サブカテゴリコード2") & "")
						.Parameters.AddWithValue("@ModelCode", dt.Rows(i)("型式コード"))
						.Parameters.AddWithValue("@SupplierCode", dt.Rows(i)("業者コード"))
						.Parameters.AddWithValue("@MakerCode", dt.Rows(i)("メーカコード"))
						.Parameters.AddWithValue("@ApprovalNo", dt.Rows(i)("医療用承認番号") & "")
						' Price and service life are passed raw, so a DBNull here reaches the
						' database as NULL rather than an empty string.
						.Parameters.AddWithValue("@FixedPrice", dt.Rows(i)("定価"))
						.Parameters.AddWithValue("@Life", dt.Rows(i)("耐用年数"))
						.Parameters.AddWithValue("@Capacitance", dt.Rows(i)("電気容量") & "")
						.Connection = M_Definition.GdbCONN        'コネクション
						.Transaction = M_Definition.GdbTX
						.ExecuteNonQuery()
					End With
					cnt += 1
				End If
			Next
			ADO_AddNew_M_Catalog = cnt

		Catch oExcept As Exception
			' Unlike the other functions, the message shows the SQL text instead of the stack
			' trace, and the caption names the method.
			Dim msg As String = oExcept.Message & vbCrLf & vbCrLf & strSQL
			MessageBox.Show(msg, "エラー [" & MethodBase.GetCurrentMethod().Name & "()]", MessageBoxButtons.OK, MessageBoxIcon.Error)
			ADO_AddNew_M_Catalog = -1
		End Try

	End Function
	''' <summary>
	''' T_RentHistoryへの新規単行追加
	''' </summary>
	''' <returns>=追加行数、エラー=-1 </returns>
	''' <remarks></remarks>
	Public Function ADO_AddNew_T_RentHistory(RH As Params_RentHistory) As Integer
		' Builds one INSERT for a single rental record, growing the VALUES text and the parameter
		' list side by side; each placeholder appended has exactly one matching parameter, and
		' each value position must stay aligned with the 41 listed columns.
		Dim strSQL As New System.Text.StringBuilder
		Dim prms As New List(Of SqlParameter)
		strSQL.Length = 0
		strSQL.Append("INSERT INTO T_RentHistory ")
		strSQL.Append("(")
		strSQL.Append("EquipCode, ")
		strSQL.Append("ParentCode, ")
		strSQL.Append("SPD_CommodityCode, ")
		strSQL.Append("BihinNo, ")
		strSQL.Append("EquipName, ")
		strSQL.Append("EquipPict, ")
		strSQL.Append("CategoryCode, ")
		strSQL.Append("CategoryName,")
		strSQL.Append("CategoryCodeSub1, ")
		strSQL.Append("CategoryNameSub1, ")
		strSQL.Append("CategoryCodeSub2, ")
		strSQL.Append("CategoryNameSub2, ")
		strSQL.Append("ModelCode, ")
		strSQL.Append("Model, ")
		strSQL.Append("SeqNo, ")
		strSQL.Append("LotNo, ")
		strSQL.Append("SupplierCode, ")
		strSQL.Append("SupplierName, ")
		strSQL.Append("SupplierKana, ")
		strSQL.Append("MakerCode, ")
		strSQL.Append("MakerName, ")
		strSQL.Append("MakerKana, ")
		strSQL.Append("ManagementPostCode, ")
		strSQL.Append("ManagementPostName, ")
		strSQL.Append("DispositionPostCode, ")
		strSQL.Append("DispositionPostName, ")
		strSQL.Append("StatusCode, ")
		strSQL.Append("StatusName, ")
		strSQL.Append("DateOfRent, ")
		strSQL.Append("DateOfReturnExp, ")
		strSQL.Append("DateOfReturn, ")
		strSQL.Append("ReturnedFlag, ")
		strSQL.Append("UserCode_Return, ")
		strSQL.Append("UserName_Return, ")
		strSQL.Append("UserCode, ")
		strSQL.Append("UserName, ")
		strSQL.Append("Memo, ")
		strSQL.Append("DiseaseCode, ")
		strSQL.Append("DiseaseName, ")
		strSQL.Append("DateOfRegister, ")
		strSQL.Append("DateOfUpdate ")
		strSQL.Append(")")
		strSQL.Append("VALUES (")
		strSQL.Append("@EquipCode, ")
		prms.Add(New SqlParameter("@EquipCode", RH.EquipCode & ""))
		' In VB a Nothing string equals "", so both empty and Nothing optional texts become a NULL
		' literal, and no parameter is added for them.
		If RH.ParentCode = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@ParentCode, ")
			prms.Add(New SqlParameter("@ParentCode", RH.ParentCode & ""))
		End If
		If RH.SPD_CommodityCode = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@SPD_CommodityCode, ")
			prms.Add(New SqlParameter("@SPD_CommodityCode", RH.SPD_CommodityCode & ""))
		End If
		If RH.BihinNo = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@BihinNo, ")
			prms.Add(New SqlParameter("@BihinNo", RH.BihinNo & ""))
		End If
		strSQL.Append("@EquipName, ")
		prms.Add(New SqlParameter("@EquipName", RH.EquipName & ""))
		If RH.EquipPict = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@EquipPict, ")
			prms.Add(New SqlParameter("@EquipPict", RH.EquipPict & ""))
		End If
		strSQL.Append("@CategoryCode, ")
		prms.Add(New SqlParameter("@CategoryCode", RH.CategoryCode & ""))
		strSQL.Append("@CategoryName, ")
		prms.Add(New SqlParameter("@CategoryName", RH.CategoryName & ""))
		strSQL.Append("@CategoryCodeSub1, ")
		prms.Add(New SqlParameter("@CategoryCodeSub1", RH.CategoryCodeSub1 & ""))
		strSQL.Append("@CategoryNameSub1, ")
		prms.Add(New SqlParameter("@CategoryNameSub1", RH.CategoryNameSub1 & ""))
		' The second sub category's code and name are written or nulled together, decided by the
		' code alone.
		If RH.CategoryCodeSub2 = "" Then
			strSQL.Append("NULL, ")
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@CategoryCodeSub2, ")
			prms.Add(New SqlParameter("@CategoryCodeSub2", RH.CategoryCodeSub2 & ""))
			strSQL.Append("@CategoryNameSub2, ")
			prms.Add(New SqlParameter("@CategoryNameSub2", RH.CategoryNameSub2 & ""))
		End If
		strSQL.Append("@ModelCode, ")
		prms.Add(New SqlParameter("@ModelCode", RH.ModelCode & ""))
		strSQL.Append("@Model, ")
		prms.Add(New SqlParameter("@Model", RH.Model & ""))
		' SeqNo and the numeric codes in this statement are written into the SQL text with
		' ToString rather than as parameters, so their string form must be a valid SQL literal.
		strSQL.Append(RH.SeqNo.ToString & ", ")
		strSQL.Append("@LotNo, ")
		prms.Add(New SqlParameter("@LotNo", RH.LotNo & ""))
		strSQL.Append(RH.SupplierCode.ToString & ", ")
		strSQL.Append("@SupplierName, ")
		prms.Add(New SqlParameter("@SupplierName", RH.SupplierName & ""))
		If RH.SupplierKana = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@SupplierKana, ")
			prms.Add(New SqlParameter("@SupplierKana", RH.SupplierKana & ""))
		End If
		strSQL.Append(RH.MakerCode.ToString & ", ")
		strSQL.Append("@MakerName, ")
		prms.Add(New SqlParameter("@MakerName", RH.MakerName & ""))
		If RH.MakerKana = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@MakerKana, ")
			prms.Add(New SqlParameter("@MakerKana", RH.MakerKana & ""))
		End If
		strSQL.Append(RH.ManagementPostCode.ToString & ", ")
		strSQL.Append("@ManagementPostName, ")
		prms.Add(New SqlParameter("@ManagementPostName", RH.ManagementPostName & ""))
		strSQL.Append("@DispositionPostCode, ")
		prms.Add(New SqlParameter("@DispositionPostCode", RH.DispositionPostCode & ""))
		strSQL.Append("@DispositionPostName, ")
		prms.Add(New SqlParameter("@DispositionPostName", RH.DispositionPostName & ""))
		strSQL.Append(RH.StatusCode.ToString & ", ")
		strSQL.Append("@StatusName, ")
		prms.Add(New SqlParameter("@StatusName", RH.StatusName & ""))
		' The rent timestamp is embedded as a quoted literal in yyyy/MM/dd HH:mm:ss form, so the
		' server must parse that format.
		strSQL.Append("'" & RH.DateOfRent.ToString("yyyy/MM/dd HH:mm:ss") & "', ")
		' Both Date.MinValue and DATETIME_NothingValue_ADO mean no date and store NULL; the
		' expected return date keeps only the date part.
		If RH.DateOfReturnExp = Date.MinValue Or RH.DateOfReturnExp = M_Definition.DATETIME_NothingValue_ADO Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("'" & RH.DateOfReturnExp.ToString("yyyy/MM/dd") & "', ")
		End If
		' Without a return date the record is treated as not returned: ReturnedFlag 0 and both
		' return-user columns NULL, whatever RH.ReturnedFlag says.
		If RH.DateOfReturn = Date.MinValue Or RH.DateOfReturn = M_Definition.DATETIME_NothingValue_ADO Then
			strSQL.Append("NULL, ")
			strSQL.Append("0, ")
			strSQL.Append("NULL, ")
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("'" & RH.DateOfReturn.ToString("yyyy/MM/dd HH:mm:ss") & "', ")
			If RH.ReturnedFlag = True Then
				' True is stored as -1, the integer value of VB's True.
				strSQL.Append("-1, ")
			Else
				strSQL.Append("0, ")
			End If
			' The returning user's code and name are only written when a return date exists.
			strSQL.Append(RH.UserCode_Return.ToString & ", ")
			strSQL.Append("@UserName_Return, ")
			prms.Add(New SqlParameter("@UserName_Return", RH.UserName_Return & ""))
		End If
		strSQL.Append(RH.UserCode.ToString & ", ")
		strSQL.Append("@UserName, ")
		prms.Add(New SqlParameter("@UserName", RH.UserName & ""))
		If RH.Memo = "" Then
			strSQL.Append("NULL, ")
		Else
			strSQL.Append("@Memo, ")
			prms.Add(New SqlParameter("@Memo", RH.Memo & ""))
		End If
		' A DiseaseCode of -1 marks no disease, which nulls both the code and the name.
		If RH.DiseaseCode = -1 Then
			strSQL.Append("NULL, ")
			strSQL.Append("NULL, ")
		Else
			strSQL.Append(RH.DiseaseCode.ToString & ", ")
			strSQL.Append("@DiseaseName, ")
			prms.Add(New SqlParameter("@DiseaseName", RH.DiseaseName & ""))
		End If
		' DateOfRegister takes the server time and DateOfUpdate starts NULL.
		strSQL.Append("getdate(), ")
		strSQL.Append("NULL ")
		strSQL.Append(") ")
		Dim SQL As String
		SQL = strSQL.ToString
		' Using disposes only the command; the shared connection stays open for the caller.
		Using cmd As New SqlCommand(SQL, M_Definition.GdbCONN)
			cmd.Transaction = M_Definition.GdbTX
			cmd.Parameters.AddRange(prms.ToArray())
			' Only execution is guarded; an exception while building the SQL propagates to the
			' caller. Success returns 1 and failure returns 0, not -1 as the other inserts do.
			Try
				cmd.ExecuteNonQuery()
				ADO_AddNew_T_RentHistory = 1

			Catch ex As Exception
				Dim msg As String = ex.Message & vbCrLf & vbCrLf & ex.StackTrace
				MessageBox.Show(msg, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
				ADO_AddNew_T_RentHistory = 0
			End Try
		End Using

	End Function
	''' <summary>
	''' 付加情報名称を読み込み
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function ADO_GetAdditionalInfoCaption() As Integer
		Dim da As SqlDataAdapter
		Dim dt As DataTable
		Dim strSQL As String
		Try
			' The connection is opened here only when needed and is never closed by this function.
			If M_Definition.GdbCONN.State <> ConnectionState.Open Then
				M_Definition.GdbCONN.Open()
			End If
			'ﾃｰﾌﾞﾙ読込み
			strSQL = "EXEC SP_GetAdditionalInfoCaption"					'Spを読込む
			da = New SqlDataAdapter(strSQL, M_Definition.GdbCONN)		'SPを実行(引数：コネクションオブジェクト)　※SP内にトランザクションは書かない
			dt = New DataTable
			da.Fill(dt)												'データアダプタにデータセット
			'-- 付加情報名称をセット --
			With M_Definition.Additionalinfo
				' Only the first row is read; an empty result throws, which the Catch turns into
				' -1.
				.AdditionalInfoCaption1 = dt.Rows(0)("Value1")
				.AdditionalInfoCaption2 = dt.Rows(0)("Value2")
				.AdditionalInfoCaption3 = dt.Rows(0)("Value3")
				.AdditionalInfoCaption4 = dt.Rows(0)("Value4")
				.AdditionalInfoCaption5 = dt.Rows(0)("Value5")
				.AdditionalInfoCaption6 = dt.Rows(0)("Value6")
				.AdditionalInfoCaption7 = dt.Rows(0)("Value7")
				.AdditionalInfoCaption8 = dt.Rows(0)("Value8")
				.AdditionalInfoCaption9 = dt.Rows(0)("Value9")
				.AdditionalInfoCaption10 = dt.Rows(0)("Value10")
			End With
			ADO_GetAdditionalInfoCaption = 0

		Catch ex As Exception
			' Errors here go to the log file through M_Error instead of a message box.
			M_Error.Err_AppendLogFile(MethodBase.GetCurrentMethod().Name, Err.Number, Err.Description, ex.StackTrace)	'ログ
			ADO_GetAdditionalInfoCaption = -1
		Finally
			' da and dt stay Nothing if the failure happened before they were created, so each is
			' disposed only when it was assigned.
			If IsNothing(da) = False Then
				da.Dispose()
				da = Nothing
			End If
			If IsNothing(dt) = False Then
				dt.Dispose()
				dt = Nothing
			End If
		End Try

	End Function
End Module
