' Writes an equipment's ten additional-info values through a stored procedure on the shared
' connection GdbCONN, and joins the transaction GdbTX when one is set. The private helpers look up
' a maker's placeholder model and convert sub-category codes in both directions. In the code form,
' the letter holds the hundreds and the last two digits hold the remainder, so 205 and "sC05" map
' onto each other.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows.Forms
Imports MedicalSupport.Common.Base
Imports System.Diagnostics

Partial Module M_ADO

    ''' <summary>
    ''' Returns 0 when the procedure ran and -1 when anything threw, after logging; no exception
    ''' reaches the caller. GdbCONN is opened on demand and left open afterwards.
    ''' </summary>
    Public Function ADO_SetAdditionalInfoValue(AI As M_Definition.typAddtionalInfo) As Integer
        'コマンドオブジェクト
        Dim cmd As SqlCommand
        'SP名
        Dim SP_Name As String
        'パラメータ
        Dim P_EquipNo As New SqlParameter("EquipNo", SqlDbType.VarChar, 17, ParameterDirection.Input)
        ' ValueN carries AdditionalInfoValueN of the passed structure, and all ten are sent on
        ' every call.
        Dim p01 As New SqlParameter("Value1", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p02 As New SqlParameter("Value2", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p03 As New SqlParameter("Value3", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p04 As New SqlParameter("Value4", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p05 As New SqlParameter("Value5", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p06 As New SqlParameter("Value6", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p07 As New SqlParameter("Value7", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p08 As New SqlParameter("Value8", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p09 As New SqlParameter("Value9", SqlDbType.NVarChar, 256, ParameterDirection.Input)
        Dim p10 As New SqlParameter("Value10", SqlDbType.NVarChar, 256, ParameterDirection.Input)

        Try
            If GdbCONN.State <> ConnectionState.Open Then
                GdbCONN.Open()
            End If

            SP_Name = "SP_Update_AdditionalInfoValue"
            '--------------------------------------------------------------------
            'コマンドオブジェクト作成
            '--------------------------------------------------------------------
            cmd = New SqlCommand

            '----------------------------------------------------------------------------
            'パラメータ設定
            '----------------------------------------------------------------------------
            P_EquipNo.Value = AI.EquipNo
            p01.Value = AI.AdditionalInfoValue1
            p02.Value = AI.AdditionalInfoValue2
            p03.Value = AI.AdditionalInfoValue3
            p04.Value = AI.AdditionalInfoValue4
            p05.Value = AI.AdditionalInfoValue5
            p06.Value = AI.AdditionalInfoValue6
            p07.Value = AI.AdditionalInfoValue7
            p08.Value = AI.AdditionalInfoValue8
            p09.Value = AI.AdditionalInfoValue9
            p10.Value = AI.AdditionalInfoValue10

            With cmd
                .Connection = GdbCONN
                .CommandType = CommandType.StoredProcedure
                .CommandText = SP_Name     'ストアド名
                .Parameters.Add(P_EquipNo)
                .Parameters.Add(p01)
                .Parameters.Add(p02)
                .Parameters.Add(p03)
                .Parameters.Add(p04)
                .Parameters.Add(p05)
                .Parameters.Add(p06)
                .Parameters.Add(p07)
                .Parameters.Add(p08)
                .Parameters.Add(p09)
                .Parameters.Add(p10)

                ' Binding GdbTX makes this update commit or roll back with the rest of the open
                ' unit of work; without one it runs on its own.
                If Not IsNothing(GdbTX) Then    'トランザクション?
                    .Transaction = GdbTX
                End If
                .ExecuteNonQuery()              'ストアド実行
            End With
            '-------------------------------------------------
            '戻り値
            '-------------------------------------------------
            ADO_SetAdditionalInfoValue = 0
        Catch ex As Exception
            Err_AppendLogFile(System.Reflection.MethodBase.GetCurrentMethod().Name, Err.Number, Err.Description, ex.StackTrace)
            ADO_SetAdditionalInfoValue = -1
        Finally
            ' cmd is still Nothing if opening the connection throws before it is created, hence
            ' the check.
            If Not IsNothing(cmd) Then
                cmd.Dispose()
                cmd = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns ModelCode from the first row whose Model is '-' for this maker, or 0 when there is
    ''' none. Fill opens and closes GdbCONN itself if it is closed.
    ''' </summary>
    Private Function GetUnnamedModelCode(makerCode As Integer) As Long
        Dim sql As New StringBuilder
        sql.Length = 0
        sql.Append("SELECT").AppendLine()
        sql.Append("  md.ModelCode").AppendLine()
        sql.Append("FROM").AppendLine()
        sql.Append("  M_Model md WITH (NOLOCK)").AppendLine()
        sql.Append("WHERE").AppendLine()
        sql.AppendFormat("  MakerCode = {0}", makerCode).AppendLine()
        sql.Append("  AND md.Model = '-'").AppendLine()


        Using cmd As New SqlCommand(sql.ToString)
            cmd.Connection = GdbCONN
            Using da As New SqlDataAdapter(cmd)
                Using dt As New DataTable()
                    da.Fill(dt)

                    If dt.Rows.Count > 0 Then
                        Return dt.Rows(0)(0)
                    End If
                    Return 0
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' For 205, number is 5 and letterIndex is 2, so the letter is 'C' and the result is "sC05";
    ''' the remainder is zero-padded to two digits.
    ''' </summary>
    Private Function ConvertSubCategoryCodeToString(subCategoryValue As Integer) As String
        Dim number As Integer
        number = subCategoryValue Mod 100

        Dim letterIndex As Integer
        letterIndex = subCategoryValue \ 100

        Dim letter As String
        letter = Chr(Asc("A"c) + letterIndex)

        Return String.Format("s{0}{1:00}", letter, number)
    End Function

    ''' <summary>
    ''' For "sC05", the trailing digits give 5 and 'C' gives index 2, so the result is 2 * 100 + 5 =
    ''' 205. When no trailing digits are found, the helper's -1 is added into the result.
    ''' </summary>
    Private Function ConvertSubCategoryCodeToInt(subCategoryValue As String) As Integer
        Dim number As Integer
        number = M_Common.CMN_GetNumericValueFromString(subCategoryValue, M_Definition.文字列切り出し.FromRight)

        Dim letter As String
        ' Chars is zero-based, so index 1 is the letter after the leading 's'.
        letter = subCategoryValue.Chars(1)
        Dim letterIndex As Integer
        letterIndex = Asc(letter) - Asc("A"c)

        Return letterIndex * 100 + number
    End Function

End Module
