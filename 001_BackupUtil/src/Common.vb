' Guards irreversible data operations behind a password prompt and also sets access rights on the
' database backup folder. EnterPassword shows the password window through
' EnterPassword_ShowDialog, compares the typed text with IsMatch_EnteredPassword inside the
' optional transaction, and then asks for a final Yes/No confirmation unless told to skip it. When
' DBInstalled_medb is False, the whole check is bypassed and the operation is allowed.
Imports System.Data.SqlClient
Imports MedicalSupport.Common.Base.mdl
Imports GlobalDefinitions

Public Module Common

#Region "パスワード関連"
    ''' <summary>認証ウィンドウを表示してパスワードチェック</summary>
    ''' <param name="Caption">ウィンドウキャプション</param>
    ''' <param name="tx">DBトランザクション</param>
    ''' <param name="SkipLastConfirmMsg">最終確認メッセージ表示をスキップするかどうか</param>
    ''' <param name="NoCheck">パスワードの照合を行わないかどうか</param>
    Public Function EnterPassword(Caption As String, Optional tx As SqlTransaction = Nothing, Optional SkipLastConfirmMsg As Boolean = False, Optional NoCheck As Boolean = False) As Boolean
        '入力されたパスワードが正しいかチェック
        If DBInstalled_medb = False Then Return True    'MedicalDba がインストールされていない場合は入力チェックをパス

        Dim ret As DialogResult
        Dim Pass As String = Nothing

        ' Any result other than OK ends here with False, so no comparison or error message happens
        ' on cancel.
        ret = EnterPassword_ShowDialog(Caption, Pass)
        If ret <> DialogResult.OK Then Return False
        ' With NoCheck, pressing OK is enough: the password is not compared and no final
        ' confirmation is shown.
        If NoCheck Then Return True

        If IsMatch_EnteredPassword(Pass, tx) = True Then
            '入力されたパスワード一致の場合・・・
            '最終処理確認
            If SkipLastConfirmMsg Then
                Return True
            Else
                ' Button2 is the default, so pressing Enter answers No; only an explicit Yes lets
                ' the operation proceed.
                ret = MessageBox.Show("本当によろしいですか？" & vbCrLf & vbCrLf & "（※操作されたデータを元に戻すことはできません！）", _
                            "操作の最終確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
                If ret = Windows.Forms.DialogResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            '入力されたパスワード不一致の場合・・・
            MessageBox.Show("データ操作用パスワードが一致しません。", _
                            "パスワードエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
    End Function

    ''' <summary>
    ''' A DummyForm is shown first to serve as the owner of the password window; both forms are
    ''' disposed by their Using blocks once the dialog closes.
    ''' </summary>
    Public Function EnterPassword_ShowDialog(Caption As String, ByRef Password As String) As DialogResult
        Using st As New DummyForm
            st.Show()
            Dim ret As DialogResult
            Using frm As New frmEnterPassword
                With frm
                    .Owner = st
                    .Caption = Caption
                    .TopMost = True
                    .ShowInTaskbar = True
                    ret = frm.ShowDialog()
                    ' Read while frm is still alive, before End Using disposes it; the value is
                    ' returned through ByRef even when the dialog was cancelled.
                    Password = .Password
                End With
            End Using
            Return ret
        End Using
    End Function
#End Region

    Public Function SetDirectoryPermission_DB(s As String) As Boolean
        ' False from this method only when setting the rights fails and the user declines to
        ' continue; otherwise it returns True.
        If ENV.SetPermission(s, "SERVICE") = False Then
            Dim r As DialogResult = MessageBox.Show("データベースのバックアップ先へのアクセス権の設定に失敗しました。" & vbCrLf & vbCrLf & "このまま処理を続行しますか？", _
                            "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If r <> DialogResult.Yes Then Return False
        End If
        Return True
    End Function
End Module
