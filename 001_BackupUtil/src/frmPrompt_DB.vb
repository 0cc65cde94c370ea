''' <summary>
''' A modal dialog that asks where to put the database backup. It prefills the folder from saved
''' settings and lets the user browse for another one. On OK it checks the folder, passes it to
''' Common.SetDirectoryPermission_DB and saves it to settings. The outcome travels through _dlgRet:
''' each button sets it and calls Close, and the FormClosed handler copies it into DialogResult, so
''' closing any other way reports Cancel. After the dialog returns, the caller reads
''' BackupDestination.
''' </summary>
Public Class frmPrompt_DB

    '   *****************************************
    '   　宣言
    '   *****************************************
    Private _dlgRet As DialogResult = DialogResult.Cancel

    '   *****************************************
    '   　プロパティ
    '   *****************************************
    Public ReadOnly Property BackupDestination As String
        Get
            ' Reads the live text box rather than My.Settings, so after Cancel this can be an
            ' edited path that was never validated or saved.
            Return Me.txtTargetDir_DB.Text
        End Get
    End Property


    '   *****************************************
    '   　Formロードイベント
    '   *****************************************
    Public Sub New()
        InitializeComponent()
        Me.Text = "データベースのバックアップ確認 - MEister LE"

        Me.txtTargetDir_DB.Text = My.Settings.BackupDestDir_DB
    End Sub


    '   *****************************************
    '   　Formクローズイベント
    '   *****************************************
    Private Sub frmPrompt_DB_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Overrides whatever DialogResult the close left behind with the value the buttons chose,
        ' so closing from the title bar gives Cancel, the field's initial value.
        Me.DialogResult = _dlgRet
    End Sub


    '   *****************************************
    '   　参照ボタンクリック処理
    '   *****************************************
    Private Sub btnBrowseTargetDir_DB_Click(sender As Object, e As EventArgs) Handles btnBrowseTargetDir_DB.Click
        Dim s As String = TargetDir_Select(txtTargetDir_DB.Text, "データベースのバックアップ先を選択してください。")
        If Not String.IsNullOrEmpty(s) Then
            Me.txtTargetDir_DB.Text = s
        End If
    End Sub

    ''' <summary>
    ''' Returns the picked folder, or Nothing when the user cancels the browser, which the caller
    ''' treats as leaving the text box unchanged.
    ''' </summary>
    Private Function TargetDir_Select(SelectedDir As String, Description As String) As String
        Using d As Windows.Forms.FolderBrowserDialog = New FolderBrowserDialog()
            With d
                If (IO.Directory.Exists(SelectedDir)) Then
                    .SelectedPath = SelectedDir
                Else
                    ' Used when the typed path is empty or not an existing folder, so the browser
                    ' never starts at an invalid location.
                    .SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
                End If
                .Description = Description

                If (.ShowDialog() = DialogResult.OK) Then
                    Return .SelectedPath
                End If
            End With
        End Using

        Return Nothing
    End Function


    '   *****************************************
    '   　OKボタンクリック処理
    '   *****************************************
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A False result has already shown its own message, or has left it to the permission call,
        ' and the dialog stays open for another try.
        If Settings_Save() Then
            Me._dlgRet = DialogResult.OK
            Me.Close()
        Else
            '   画面項目不正な場合、閉じない
        End If
    End Sub
    '   *****************************************
    '   　Cancelボタンクリック処理
    '   *****************************************
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me._dlgRet = DialogResult.Cancel
        Me.Close()
    End Sub

    '   *****************************************
    '   　項目の整合性確認
    '   *****************************************
    Private Function Settings_Save() As Boolean

        ' The empty check comes first so a blank entry gets the "specify" message rather than the
        ' "invalid" one.
        If String.IsNullOrEmpty(Me.txtTargetDir_DB.Text) Then
            MessageBox.Show("データベースのバックアップ先を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_DB.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_DB
            Return False
        End If
        If Not IO.Directory.Exists(Me.txtTargetDir_DB.Text) Then
            MessageBox.Show("データベースのバックアップ先が不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_DB.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_DB
            Return False
        End If
        ' This function shows no message of its own when the permission call returns False.
        If Not Common.SetDirectoryPermission_DB(Me.txtTargetDir_DB.Text) Then
            Return False
        End If

        ' Persisted only after every check has passed, so a rejected path never replaces the
        ' stored one.
        My.Settings.BackupDestDir_DB = Me.txtTargetDir_DB.Text

        '   変更した場合、Save
        My.Settings.Save()
        Return True
    End Function
End Class
