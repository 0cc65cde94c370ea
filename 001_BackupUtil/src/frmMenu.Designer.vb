<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.btnBackup_DB = New System.Windows.Forms.Button()
        Me.btnBackup_Full = New System.Windows.Forms.Button()
        Me.btnBackup_Files = New System.Windows.Forms.Button()
        Me.btnRestore_DB = New System.Windows.Forms.Button()
        Me.btnRestore_Files = New System.Windows.Forms.Button()
        Me.btnRestore_Full = New System.Windows.Forms.Button()
        Me.btnSetEnvironment = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDBProcesses = New System.Windows.Forms.Button()
        Me.btnBackupUsbMemory_Create = New System.Windows.Forms.Button()
        Me.btnBackupUsbMemory_Restore = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBackup_DB
        '
        Me.btnBackup_DB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackup_DB.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackup_DB.Location = New System.Drawing.Point(68, 80)
        Me.btnBackup_DB.Name = "btnBackup_DB"
        Me.btnBackup_DB.Size = New System.Drawing.Size(240, 40)
        Me.btnBackup_DB.TabIndex = 6
        Me.btnBackup_DB.Text = "データベースのバックアップ"
        Me.btnBackup_DB.UseVisualStyleBackColor = True
        Me.btnBackup_DB.Visible = False
        '
        'btnBackup_Full
        '
        Me.btnBackup_Full.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackup_Full.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackup_Full.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBackup_Full.Location = New System.Drawing.Point(3, 127)
        Me.btnBackup_Full.Name = "btnBackup_Full"
        Me.btnBackup_Full.Size = New System.Drawing.Size(296, 26)
        Me.btnBackup_Full.TabIndex = 1
        Me.btnBackup_Full.Text = "任意の場所にバックアップする..."
        Me.btnBackup_Full.UseVisualStyleBackColor = True
        '
        'btnBackup_Files
        '
        Me.btnBackup_Files.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackup_Files.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackup_Files.Location = New System.Drawing.Point(68, 120)
        Me.btnBackup_Files.Name = "btnBackup_Files"
        Me.btnBackup_Files.Size = New System.Drawing.Size(240, 40)
        Me.btnBackup_Files.TabIndex = 7
        Me.btnBackup_Files.Text = "添付ファイル等のバックアップ"
        Me.btnBackup_Files.UseVisualStyleBackColor = True
        Me.btnBackup_Files.Visible = False
        '
        'btnRestore_DB
        '
        Me.btnRestore_DB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestore_DB.Location = New System.Drawing.Point(67, 216)
        Me.btnRestore_DB.Name = "btnRestore_DB"
        Me.btnRestore_DB.Size = New System.Drawing.Size(240, 40)
        Me.btnRestore_DB.TabIndex = 8
        Me.btnRestore_DB.Text = "データベースをバックアップから復元"
        Me.btnRestore_DB.UseVisualStyleBackColor = True
        Me.btnRestore_DB.Visible = False
        '
        'btnRestore_Files
        '
        Me.btnRestore_Files.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestore_Files.Location = New System.Drawing.Point(67, 256)
        Me.btnRestore_Files.Name = "btnRestore_Files"
        Me.btnRestore_Files.Size = New System.Drawing.Size(240, 40)
        Me.btnRestore_Files.TabIndex = 9
        Me.btnRestore_Files.Text = "添付ファイル等をバックアップから復元"
        Me.btnRestore_Files.UseVisualStyleBackColor = True
        Me.btnRestore_Files.Visible = False
        '
        'btnRestore_Full
        '
        Me.btnRestore_Full.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestore_Full.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRestore_Full.Location = New System.Drawing.Point(3, 127)
        Me.btnRestore_Full.Name = "btnRestore_Full"
        Me.btnRestore_Full.Size = New System.Drawing.Size(296, 26)
        Me.btnRestore_Full.TabIndex = 1
        Me.btnRestore_Full.Text = "任意の場所から復元する..."
        Me.btnRestore_Full.UseVisualStyleBackColor = True
        '
        'btnSetEnvironment
        '
        Me.btnSetEnvironment.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSetEnvironment.Location = New System.Drawing.Point(58, 352)
        Me.btnSetEnvironment.Name = "btnSetEnvironment"
        Me.btnSetEnvironment.Size = New System.Drawing.Size(240, 40)
        Me.btnSetEnvironment.TabIndex = 10
        Me.btnSetEnvironment.Text = "環境設定"
        Me.btnSetEnvironment.UseVisualStyleBackColor = True
        Me.btnSetEnvironment.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(12, 408)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(307, 40)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = Global.BackupUtil.My.Resources.Resources.BackupUtil48x48
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(12, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(308, 64)
        Me.Panel1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.InfoText
        Me.Label1.Location = New System.Drawing.Point(64, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 54)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "このツールはバックアップをとったり、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "バックアップからデータを戻したりする" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ためのツールです。"
        '
        'btnDBProcesses
        '
        Me.btnDBProcesses.AutoSize = True
        Me.btnDBProcesses.Location = New System.Drawing.Point(224, 384)
        Me.btnDBProcesses.Name = "btnDBProcesses"
        Me.btnDBProcesses.Size = New System.Drawing.Size(107, 28)
        Me.btnDBProcesses.TabIndex = 11
        Me.btnDBProcesses.Text = "DBプロセス確認"
        Me.btnDBProcesses.UseVisualStyleBackColor = True
        Me.btnDBProcesses.Visible = False
        '
        'btnBackupUsbMemory_Create
        '
        Me.btnBackupUsbMemory_Create.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackupUsbMemory_Create.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackupUsbMemory_Create.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBackupUsbMemory_Create.ForeColor = System.Drawing.Color.Blue
        Me.btnBackupUsbMemory_Create.Location = New System.Drawing.Point(3, 40)
        Me.btnBackupUsbMemory_Create.Name = "btnBackupUsbMemory_Create"
        Me.btnBackupUsbMemory_Create.Size = New System.Drawing.Size(297, 80)
        Me.btnBackupUsbMemory_Create.TabIndex = 0
        Me.btnBackupUsbMemory_Create.Text = "USB メモリにバックアップする..."
        Me.ToolTip1.SetToolTip(Me.btnBackupUsbMemory_Create, "Ctrl キーを押しながらクリックすると USB メモリ以外のドライブを選択することができます。")
        Me.btnBackupUsbMemory_Create.UseVisualStyleBackColor = True
        '
        'btnBackupUsbMemory_Restore
        '
        Me.btnBackupUsbMemory_Restore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackupUsbMemory_Restore.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnBackupUsbMemory_Restore.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBackupUsbMemory_Restore.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBackupUsbMemory_Restore.Location = New System.Drawing.Point(4, 40)
        Me.btnBackupUsbMemory_Restore.Name = "btnBackupUsbMemory_Restore"
        Me.btnBackupUsbMemory_Restore.Size = New System.Drawing.Size(296, 80)
        Me.btnBackupUsbMemory_Restore.TabIndex = 0
        Me.btnBackupUsbMemory_Restore.Text = "USB メモリから復元する..."
        Me.ToolTip1.SetToolTip(Me.btnBackupUsbMemory_Restore, "Ctrl キーを押しながらクリックすると USB メモリ以外のドライブを選択することができます。")
        Me.btnBackupUsbMemory_Restore.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btnBackupUsbMemory_Create)
        Me.Panel2.Controls.Add(Me.btnBackup_Full)
        Me.Panel2.Location = New System.Drawing.Point(12, 78)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(307, 160)
        Me.Panel2.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.btnBackupUsbMemory_Restore)
        Me.Panel3.Controls.Add(Me.btnRestore_Full)
        Me.Panel3.Location = New System.Drawing.Point(12, 242)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(307, 160)
        Me.Panel3.TabIndex = 3
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblVersion.Location = New System.Drawing.Point(9, 451)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(46, 18)
        Me.lblVersion.TabIndex = 12
        Me.lblVersion.Text = "Label2"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.BackupUtil.My.Resources.Resources.whiteborder
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(331, 468)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnDBProcesses)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSetEnvironment)
        Me.Controls.Add(Me.btnRestore_Files)
        Me.Controls.Add(Me.btnBackup_Files)
        Me.Controls.Add(Me.btnRestore_DB)
        Me.Controls.Add(Me.btnBackup_DB)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBackup_DB As System.Windows.Forms.Button
    Friend WithEvents btnBackup_Full As System.Windows.Forms.Button
    Friend WithEvents btnBackup_Files As System.Windows.Forms.Button
    Friend WithEvents btnRestore_DB As System.Windows.Forms.Button
    Friend WithEvents btnRestore_Files As System.Windows.Forms.Button
    Friend WithEvents btnRestore_Full As System.Windows.Forms.Button
    Friend WithEvents btnSetEnvironment As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDBProcesses As System.Windows.Forms.Button
    Friend WithEvents btnBackupUsbMemory_Create As System.Windows.Forms.Button
    Friend WithEvents btnBackupUsbMemory_Restore As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblVersion As System.Windows.Forms.Label

End Class
