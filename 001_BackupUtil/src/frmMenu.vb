''' <summary>
''' A menu dialog that starts backup and restore operations and tells its caller, through
''' DialogResult, whether a full operation finished. The constructor migrates saved settings and
''' decides whether the full-operation buttons are visible. Shown then disables any buttons whose
''' prerequisites are missing. Each full-operation handler stores its outcome in _dlgRet and either
''' closes the form or sets _canceled, so FormClosing vetoes the close that follows and the menu
''' stays open for another try. FormClosed copies _dlgRet into DialogResult, so the caller sees OK
''' only after a completed full operation and Cancel otherwise. The single-part handlers never close
''' the form.
''' </summary>
Public Class frmMenu

    ''' <summary>
    ''' This is the result handed to the caller on close. It starts as Cancel, and only the
    ''' full-operation handlers set it to OK.
    ''' </summary>
    Dim _dlgRet As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' While True, FormClosing cancels the next close and clears it. Buttons whose DialogResult is
    ''' Cancel would otherwise close the dialog right after their Click handler.
    ''' </summary>
    Dim _canceled As Boolean

    Public Sub New()
        InitializeComponent()
        Application.EnableVisualStyles()
        _dlgRet = Windows.Forms.DialogResult.Cancel
        _canceled = False
        ' Upgrade migrates previously stored user settings. Clearing the flag and saving makes the
        ' migration run once rather than on every start.
        If (My.Settings.UpgradeRequired) Then
            My.Settings.Upgrade()
            My.Settings.UpgradeRequired = False
            My.Settings.Save()
        End If
        Me.Text = "バックアップユーティリティ - MEister LE"
        btnRestore_Full.Visible = IsStandAlone
        ' The Shift state is read once, during construction, so pressing Shift after the form
        ' appears never reveals these buttons.
        If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
            btnBackup_Full.Visible = True
            btnRestore_Full.Visible = True
        Else
            btnBackup_Full.Visible = False
            btnRestore_Full.Visible = False
        End If
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim verInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(asm.Location)
        lblVersion.Text = String.Format("Ver:{0} (Build:{1})", verInfo.ProductVersion, verInfo.FileVersion)
    End Sub

    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DBExistCheck()

    End Sub

    ''' <summary>
    ''' This runs once, on first display. Each missing prerequisite disables only its own backup and
    ''' restore pair, while either one also disables both full-operation buttons and moves focus to
    ''' the settings button.
    ''' </summary>
    Private Sub frmMenu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim settingMissing As Boolean = False
        If String.IsNullOrEmpty(GlobalDefinitions.Definitions.DBInfo.Server) Then
            btnBackup_DB.Enabled = False
            btnRestore_DB.Enabled = False
            settingMissing = True
        End If
        If Not IO.Directory.Exists(GlobalDefinitions.Definitions.PATHInfo.SharedFolder) Then
            btnBackup_Files.Enabled = False
            btnRestore_Files.Enabled = False
            settingMissing = True
        End If

        If settingMissing Then
            btnBackup_Full.Enabled = False
            btnRestore_Full.Enabled = False

            Me.btnSetEnvironment.Focus()
        End If
    End Sub

    Private Sub frmMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the flag here means only the one pending close is vetoed.
        If (_canceled) Then
            e.Cancel = True
            _canceled = False
        End If
    End Sub

    Private Sub frmMenu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' This overrides whatever DialogResult the close produced with the value the last handler
        ' recorded.
        Me.DialogResult = _dlgRet
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        _dlgRet = Windows.Forms.DialogResult.Cancel
        _canceled = False
        Me.Close()
    End Sub

    Private Sub btnBackupUsbMemory_Create_Click(sender As Object, e As EventArgs) Handles btnBackupUsbMemory_Create.Click
        ' A True result closes the menu with OK, while False leaves it open through _canceled.
        If (FullBackup(True)) Then
            _dlgRet = Windows.Forms.DialogResult.OK
            _canceled = False
            Me.Close()
        Else
            _canceled = True
        End If
    End Sub

    Private Sub btnBackup_Full_Click(sender As Object, e As EventArgs) Handles btnBackup_Full.Click
        If (FullBackup(False)) Then
            _dlgRet = Windows.Forms.DialogResult.OK
            _canceled = False
            Me.Close()
        Else
            _canceled = True
        End If
    End Sub

    Private Sub btnBackupUsbMemory_Restore_Click(sender As Object, e As EventArgs) Handles btnBackupUsbMemory_Restore.Click
        If (FullRestore(True)) Then
            MessageBox.Show("復元処理が完了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _dlgRet = Windows.Forms.DialogResult.OK
            _canceled = False
            Me.Close()
        Else
            _canceled = True
        End If

    End Sub

    Private Sub btnRestore_Full_Click(sender As Object, e As EventArgs) Handles btnRestore_Full.Click
        ' The dialog closes with OK as soon as the database restore succeeds, even when the file
        ' restore is skipped or returns False. The completion message appears only when both
        ' restores succeed.
        If (Restore_DB(True)) Then
            If (ContinueOperation) Then
                If (Restore_Files(True)) Then
                    MessageBox.Show("復元処理が完了しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            _dlgRet = Windows.Forms.DialogResult.OK
            _canceled = False
            Me.Close()
        Else
            _canceled = True
        End If
    End Sub

    Private Sub btnBackup_DB_Click(sender As Object, e As EventArgs) _
    Handles btnBackup_DB.Click
        ' When DBInstalled_medb is False, the backup is refused with an information message
        ' instead of being started.
        If (DBInstalled_medb = False) Then
            MessageBox.Show("現在、この機能をご利用いただくことはできません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Backup_DB(False)
        End If
    End Sub

    Private Sub btnBackup_Files_Click(sender As Object, e As EventArgs) Handles btnBackup_Files.Click
        ' The folder is checked again on click because Shown checked it only once, at first
        ' display.
        If (Not (String.IsNullOrEmpty(GlobalDefinitions.Definitions.PATHInfo.SharedFolder))) AndAlso (IO.Directory.Exists(GlobalDefinitions.Definitions.PATHInfo.SharedFolder)) Then
            Backup_Files(False)
        Else
            MessageBox.Show("現在、この機能をご利用いただくことはできません。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub btnRestore_DB_Click(sender As Object, e As EventArgs) Handles btnRestore_DB.Click
        ' The result is ignored, so the menu stays open whatever the outcome.
        Restore_DB(False)
    End Sub

    Private Sub btnRestore_Files_Click(sender As Object, e As EventArgs) Handles btnRestore_Files.Click
        Restore_Files(False)
    End Sub

    Private Sub btnSetEnvironment_Click(sender As Object, e As EventArgs) Handles btnSetEnvironment.Click
        ' Button states set in Shown are not re-evaluated after this dialog closes.
        Using fsettings As New frmSettings
            fsettings.ShowDialog()
        End Using


    End Sub

    Private Sub btnDBProcesses_Click(sender As Object, e As EventArgs) Handles btnDBProcesses.Click
        Dim fRes As New F_DBProcesses
        fRes.ShowDialog()
        ' ShowDialog leaves the form undisposed, so it is released here.
        fRes.Dispose()

    End Sub

End Class
