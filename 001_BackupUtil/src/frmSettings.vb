''' <summary>
''' Edits the two backup destination folders, one for the database and one for attached files, kept
''' in My.Settings. Shown fills the text boxes from the settings, and each browse button opens a
''' folder dialog seeded with its box's current text. OK runs Settings_Save, which checks both
''' folders exist and calls SetDirectoryPermission_DB before writing and saving the settings. The
''' result is held in _dlgRet and applied in FormClosed, so closing any way other than a successful
''' OK gives Cancel.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' Starts as Cancel so that closing from the title bar, with no button pressed, still reports
    ''' Cancel.
    ''' </summary>
    Private _dlgRet As DialogResult = Windows.Forms.DialogResult.Cancel


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = "バックアップユーティリティ(環境設定) - MEister LE"
    End Sub

    Private Sub frmSettings_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Set at close time from _dlgRet, so the value chosen by the button handlers is what the
        ' caller sees.
        Me.DialogResult = _dlgRet
    End Sub

    Private Sub frmSettings_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Me.txtTargetDir_DB.Text = My.Settings.BackupDestDir_DB
        Me.txtTargetDir_Files.Text = My.Settings.BackupDestDir_Files
    End Sub

    Private Sub btnBrowseTargetDir_DB_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseTargetDir_DB.Click
        Dim strSelectedFolder As String
        strSelectedFolder = TargetDir_Select(Me.txtTargetDir_DB.Text, "データベースのバックアップ先を選択してください。")
        If Not String.IsNullOrEmpty(strSelectedFolder) Then
            Me.txtTargetDir_DB.Text = strSelectedFolder
        End If
    End Sub

    Private Sub btnBrowseTargetDir_Files_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseTargetDir_Files.Click
        Dim strSelectedFolder As String
        strSelectedFolder = TargetDir_Select(Me.txtTargetDir_Files.Text, "添付ファイル等のバックアップ先を選択してください。")
        If Not String.IsNullOrEmpty(strSelectedFolder) Then
            Me.txtTargetDir_Files.Text = strSelectedFolder
        End If
    End Sub

    Private Function TargetDir_Select(ByVal SelectedDir As String, ByVal Description As String) As String
        Using browser As FolderBrowserDialog = New FolderBrowserDialog()
            With browser
                ' Text that is empty or not an existing directory is not used as the start folder,
                ' and the dialog opens at the special-folder path instead.
                If IO.Directory.Exists(SelectedDir) Then
                    .SelectedPath = SelectedDir
                Else
                    .SelectedPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
                End If
                .Description = Description
                If (.ShowDialog() = DialogResult.OK) Then
                    Return .SelectedPath
                Else
                    ' Nothing on cancel; callers test with IsNullOrEmpty, so the text box keeps
                    ' its previous value.
                    Return Nothing
                End If
            End With
        End Using
    End Function

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' On failure the form stays open, with focus and selection already moved to the offending
        ' text box by Settings_Save.
        If Settings_Save() Then
            _dlgRet = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            'nop
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        _dlgRet = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function Settings_Save() As Boolean
        ' Both existence checks run before SetDirectoryPermission_DB, so no permission change is
        ' attempted for a bad path; settings are written only after all three checks pass.
        If Not IO.Directory.Exists(Me.txtTargetDir_DB.Text) Then
            MessageBox.Show("データベースのバックアップ先が不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_DB.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_DB
            Return False
        End If

        If Not IO.Directory.Exists(Me.txtTargetDir_Files.Text) Then
            MessageBox.Show("添付ファイル等のバックアップ先が不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_Files.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_Files
            Return False
        End If

        ' A False result keeps the form open and leaves My.Settings unchanged, since the
        ' assignments and Save below are skipped.
        If Not SetDirectoryPermission_DB(Me.txtTargetDir_DB.Text) Then
            Return False
        End If

        My.Settings.BackupDestDir_DB = Me.txtTargetDir_DB.Text
        My.Settings.BackupDestDir_Files = Me.txtTargetDir_Files.Text
        My.Settings.Save()

        Return True

    End Function

End Class
