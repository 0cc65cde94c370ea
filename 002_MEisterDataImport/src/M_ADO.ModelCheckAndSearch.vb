' Reads maintenance data for the import over the shared connection M_Definition.GdbCONN. Each
' function opens that connection if needed, enlists in M_Definition.GdbTX when a transaction is
' active, and leaves the connection open for the caller. One function reads a model's
' CheckAfterReturn flag. The other runs a stored procedure chosen by an enum value and fills the
' caller's DataSet. Failures are logged through Err_AppendLogFile and turned into a fallback
' return value (False or -1) instead of being thrown.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Module M_ADO

    Public Function ADO_IsNeededCheckAfterReturn(ByVal ModelCode As Long) As Boolean
        Dim ObjCommand As SqlCommand = Nothing
        Dim ObjDataAdapter As SqlDataAdapter = Nothing
        Dim ObjDataSet As New DataSet()
        Dim psSQL As String = ""

        Try
            If M_Definition.GdbCONN.State <> ConnectionState.Open Then
                M_Definition.GdbCONN.Open()
            End If

            ' ModelCode is a Long, so the concatenated text is only digits and an optional minus
            ' sign.
            psSQL = "SELECT CheckAfterReturn FROM M_Model WHERE ModelCode = " & ModelCode.ToString

            ObjCommand = New SqlCommand
            With ObjCommand
                .Connection = M_Definition.GdbCONN
                .CommandType = CommandType.Text
                .CommandText = psSQL
                If Not IsNothing(M_Definition.GdbTX) Then
                    .Transaction = M_Definition.GdbTX
                End If
                ' The result of this execution is discarded, and the adapter below runs the same
                ' SELECT again to read the value, so the query reaches the server twice.
                .ExecuteNonQuery()
            End With

            ObjDataAdapter = New SqlDataAdapter(psSQL, M_Definition.GdbCONN)
            If Not IsNothing(M_Definition.GdbTX) Then
                ' The adapter builds its own command, so the active transaction must be assigned
                ' to it as well. SqlClient refuses to run a command without it while the
                ' connection has a pending local transaction.
                ObjDataAdapter.SelectCommand.Transaction = M_Definition.GdbTX
            End If
            ObjDataAdapter.Fill(ObjDataSet)

            ' No matching row gives False. A NULL CheckAfterReturn cannot be cast from DBNull to
            ' Boolean, so that throws, is logged, and also gives False.
            If ObjDataSet.Tables(0).Rows.Count > 0 Then
                Return CType(ObjDataSet.Tables(0).Rows(0).Item(0), Boolean)
            Else
                Return False
            End If

        Catch ex As SqlException
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return False

        Catch ex As Exception
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            Return False

        Finally
            If Not IsNothing(ObjDataSet) Then
                ObjDataSet.Dispose()
                ObjDataSet = Nothing
            End If
            If Not IsNothing(ObjDataAdapter) Then
                ObjDataAdapter.Dispose()
                ObjDataAdapter = Nothing
            End If
            If Not IsNothing(ObjCommand) Then
                ObjCommand.Dispose()
                ObjCommand = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the row count of the first result table, or -1 if anything fails. On success
    ''' PdsGridData is replaced by a new DataSet.
    ''' </summary>
    Public Function ADO_GetDatasetFromSPWithParams(ByRef PdsGridData As DataSet, ByVal PenmDataType As M_Definition.enmStoredProcWithParams, ByVal PclsParam As Object) As Integer
        Dim psSQL As String
        Dim pcmdData As New SqlCommand
        Dim padaData As SqlDataAdapter
        Dim pintRecordCount As Integer = -1
        Dim pprmOutput As New SqlParameter("@RetSQL", SqlDbType.NVarChar)
        pprmOutput.Size = 4000
        pprmOutput.Direction = ParameterDirection.ReturnValue

        Try
            If M_Definition.GdbCONN.State <> ConnectionState.Open Then
                M_Definition.GdbCONN.Open()
            End If

            Select Case PenmDataType
                ' This is the only handled enum value. For any other value psSQL stays unset,
                ' execution fails, and the function returns -1.
                Case enmStoredProcWithParams.定期点検間隔
                    psSQL = "SP_SchPeriodicCheckInterval"

                    Dim pprmEquipNo As New SqlParameter("@EquipNo", SqlDbType.VarChar, 17, 1)
                    Dim pprmCatalogCode As New SqlParameter("@CatalogCode", SqlDbType.SmallInt, 16, 1)
                    Dim pprmMode As New SqlParameter("@Mode", SqlDbType.SmallInt, 16, 1)

                    With CType(PclsParam, PeriodicCheckIntervalMasterInfo)
                        ' Mode decides which key is sent. Equipment mode sends Code as @EquipNo
                        ' with a NULL catalog code and @Mode 0. Catalog mode sends Code as
                        ' @CatalogCode with a NULL equipment number and @Mode 1.
                        Select Case .Mode
                            '機器情報から
                            Case enmPeriodicCheckIntervalMaster.M_Equipment
                                pprmEquipNo.Value = CType(PclsParam, PeriodicCheckIntervalMasterInfo).Code
                                pprmCatalogCode.Value = DBNull.Value
                                pprmMode.Value = 0
                                '標準保全方法から
                            Case enmPeriodicCheckIntervalMaster.M_Catalog
                                pprmEquipNo.Value = DBNull.Value
                                pprmCatalogCode.Value = CType(PclsParam, PeriodicCheckIntervalMasterInfo).Code
                                pprmMode.Value = 1
                        End Select
                    End With

                    With pcmdData
                        .CommandText = psSQL
                        .CommandType = CommandType.StoredProcedure
                        .Connection = M_Definition.GdbCONN
                        If IsNothing(M_Definition.GdbTX) = False Then .Transaction = M_Definition.GdbTX
                        .Parameters.Add(pprmEquipNo)
                        .Parameters.Add(pprmCatalogCode)
                        .Parameters.Add(pprmMode)
                    End With
            End Select

            ' Like the flag lookup, this execution's results are discarded. The procedure runs
            ' again when the adapter fills the DataSet.
            pcmdData.ExecuteNonQuery()

            'Datasetを取得する
            PdsGridData = New DataSet

            'DataAdapterの生成
            padaData = New SqlDataAdapter(pcmdData)

            'Datasetを取得する
            With padaData
                ' The adapter wraps pcmdData, so it reuses that command's parameters and
                ' transaction.
                .Fill(PdsGridData)
            End With

            'レコード件数を取得する
            pintRecordCount = PdsGridData.Tables(0).Rows.Count

        Catch ex As SqlException
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)

        Catch ex As Exception
            Call Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod.Name, Err.Number, Err.Description, ex.StackTrace)
            If pcmdData.Parameters.Count > 0 Then pprmOutput.Value = pcmdData.Parameters(0).Value

        Finally
            padaData = Nothing
            pcmdData = Nothing
        End Try

        Return pintRecordCount

    End Function

End Module
