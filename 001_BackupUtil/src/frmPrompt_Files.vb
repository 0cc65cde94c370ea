''' <summary>
''' Same flow as the database dialog, but with no permission step. The saved path gets a fixed
''' subfolder appended unless it already ends in it or contains today's date folder name.
''' </summary>
Public Class frmPrompt_Files

    '   *****************************************
    '   　宣言
    '   *****************************************
    Private _dlgRet As DialogResult = DialogResult.Cancel

    '   *****************************************
    '   　プロパティ
    '   *****************************************
    Public ReadOnly Property BackupDestination As String
        Get
            ' Reads the saved setting, not the text box. After OK this includes any subfolder
            ' added by Settings_Save, and after Cancel it is the value stored before the dialog
            ' opened.
            Return My.Settings.BackupDestDir_Files
        End Get
    End Property


    '   *****************************************
    '   　Formロードイベント
    '   *****************************************
    Public Sub New()
        InitializeComponent()
        Me.Text = "添付ファイル等のバックアップ確認 - MEister LE"

        Me.txtTargetDir_Files.Text = My.Settings.BackupDestDir_Files
    End Sub


    '   *****************************************
    '   　Formクローズイベント
    '   *****************************************
    Private Sub frmPrompt_Files_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Copies the button's choice into DialogResult, so any close that does not go through OK
        ' reports Cancel.
        Me.DialogResult = _dlgRet
    End Sub


    '   *****************************************
    '   　参照ボタンクリック処理
    '   *****************************************
    Private Sub btnBrowseTargetDir_Files_Click(sender As Object, e As EventArgs) Handles btnBrowseTargetDir_Files.Click
        ' A cancelled browse returns Nothing, which leaves the typed path as it was.
        Dim s As String = TargetDir_Select(txtTargetDir_Files.Text, "添付ファイル等のバックアップ先を選択してください。")
        If Not String.IsNullOrEmpty(s) Then
            Me.txtTargetDir_Files.Text = s
        End If
    End Sub

    ''' <summary>
    ''' Same as the database dialog's helper: it starts in the current folder when that exists,
    ''' otherwise in the MyComputer special folder.
    ''' </summary>
    Private Function TargetDir_Select(SelectedDir As String, Description As String) As String
        Using d As Windows.Forms.FolderBrowserDialog = New FolderBrowserDialog()
            With d
                If (IO.Directory.Exists(SelectedDir)) Then
                    .SelectedPath = SelectedDir
                Else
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
        ' When validation fails, _dlgRet stays as it was and the form stays open with focus on the
        ' path box.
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

        If String.IsNullOrEmpty(Me.txtTargetDir_Files.Text) Then
            MessageBox.Show("添付ファイル等のバックアップ先を指定してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_Files.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_Files
            Return False
        End If
        ' Only the folder the user typed must exist. The subfolder appended later is not created
        ' or checked here.
        If Not IO.Directory.Exists(Me.txtTargetDir_Files.Text) Then
            MessageBox.Show("添付ファイル等のバックアップ先が不正です。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.txtTargetDir_Files.SelectAll()
            Me.ActiveControl = Me.txtTargetDir_Files
            Return False
        End If

        Dim sTargetDir As String = Me.txtTargetDir_Files.Text
        ' The folder name is the current date as a four-digit year, two-digit month and two-digit
        ' day, each followed by its kanji unit, so it changes every day.
        Dim sNameFolder As String = String.Format("{0:yyyy年MM月dd日}", Date.Now)

        ' This is a substring match on the whole path, so today's name at any level keeps the path
        ' unchanged, as does a path saved earlier, which already ends in the fixed subfolder.
        If sTargetDir.Contains(sNameFolder) OrElse IO.Path.GetFileName(sTargetDir) = "MEisterLEバックアップ" Then
            ' Stored unchanged. For example, reopening after a path was saved as
            ' D:\Backup\MEisterLEバックアップ shows that path, and OK keeps it instead of nesting the
            ' subfolder twice.
            My.Settings.BackupDestDir_Files = sTargetDir
        Else
            ' For example, D:\Backup becomes D:\Backup\MEisterLEバックアップ, the value
            ' BackupDestination then returns.
            sTargetDir = IO.Path.Combine(sTargetDir, "MEisterLEバックアップ")
            My.Settings.BackupDestDir_Files = sTargetDir
        End If

        '   変更した場合、Save
        My.Settings.Save()
        ' Unlike the database dialog, nothing after the two existence checks can fail, so every
        ' path that reaches here is accepted.
        Return True
    End Function
End Class
