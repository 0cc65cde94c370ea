''' <summary>
''' Lists the database processes returned by GetProcesses_medb in a grid and lets the user end them
''' all. Form load and the refresh button both go through dgvProcesses_Load, which rebinds the grid
''' and sets the buttons by row count. The kill button asks for confirmation, calls KillProcess with
''' the ID in each row's "プロセスID" column, then reloads so the grid shows whatever processes remain.
''' </summary>
Public Class F_DBProcesses

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub F_DBProcesses_Load(sender As Object, e As EventArgs) Handles Me.Load

        dgvProcesses_Load()

    End Sub

    Private Sub dgvProcesses_Load()

        Dim tbl As DataTable

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The grid is cleared first so that a Nothing table leaves it empty instead of showing the
        ' old list; the row-count check below then disables kill and relabels cancel as close.
        dgvProcesses.DataSource = Nothing

        tbl = GetProcesses_medb()
        If Not IsNothing(tbl) Then
            dgvProcesses.DataSource = tbl.DefaultView
            tsslblInfo.Text = tbl.Rows.Count.ToString & " 件"
        End If

        If dgvProcesses.RowCount = 0 Then
            btnCancel.Text = "閉じる"
            btnKill.Enabled = False
        Else
            btnCancel.Text = "キャンセル"
            btnKill.Enabled = True
        End If

        Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnKill_Click(sender As System.Object, e As System.EventArgs) Handles btnKill.Click
        If MessageBox.Show("全てのクライアントコンピュータを MEister のデータベースから強制的に切断しますか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Dim next_process_id As Integer
        For i As Integer = 0 To dgvProcesses.RowCount - 1
            next_process_id = CInt(dgvProcesses("プロセスID", i).Value)
            KillProcess(next_process_id)
        Next
        dgvProcesses_Load()
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        dgvProcesses_Load()
    End Sub
End Class
