<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FA2_DataConfirm_TRentHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FA2_DataConfirm_TRentHistory))
        Me.fgOriginal = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fgEquipment = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.fgDispPost = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fgReturnUser = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.fgRentUser = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlMasters = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.fgDisease = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.fgFormated = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.fgOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.fgEquipment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgDispPost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgReturnUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgRentUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMasters.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.fgDisease, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.fgFormated, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fgOriginal
        '
        Me.fgOriginal.AllowEditing = False
        Me.fgOriginal.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgOriginal.Dock = System.Windows.Forms.DockStyle.Top
        Me.fgOriginal.Location = New System.Drawing.Point(0, 32)
        Me.fgOriginal.Name = "fgOriginal"
        Me.fgOriginal.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgOriginal.ShowCursor = True
        Me.fgOriginal.Size = New System.Drawing.Size(1008, 192)
        Me.fgOriginal.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgOriginal.Styles"))
        Me.fgOriginal.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblInfo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 709)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslblInfo
        '
        Me.tsslblInfo.Name = "tsslblInfo"
        Me.tsslblInfo.Size = New System.Drawing.Size(993, 17)
        Me.tsslblInfo.Spring = True
        Me.tsslblInfo.Text = "ToolStripStatusLabel1"
        Me.tsslblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnNext)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 673)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1008, 36)
        Me.Panel2.TabIndex = 7
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(904, 8)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "登録"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(824, 8)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 0
        Me.btnBack.Text = "戻る"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1008, 32)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "読み込んだデータ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(520, 32)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "抽出した機器"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgEquipment
        '
        Me.fgEquipment.AllowEditing = False
        Me.fgEquipment.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgEquipment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgEquipment.Location = New System.Drawing.Point(0, 32)
        Me.fgEquipment.Name = "fgEquipment"
        Me.fgEquipment.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgEquipment.ShowCursor = True
        Me.fgEquipment.Size = New System.Drawing.Size(520, 167)
        Me.fgEquipment.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgEquipment.Styles"))
        Me.fgEquipment.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(260, 32)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "抽出した貸出先部署名"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgDispPost
        '
        Me.fgDispPost.AllowEditing = False
        Me.fgDispPost.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgDispPost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgDispPost.Location = New System.Drawing.Point(0, 32)
        Me.fgDispPost.Name = "fgDispPost"
        Me.fgDispPost.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgDispPost.ShowCursor = True
        Me.fgDispPost.Size = New System.Drawing.Size(260, 167)
        Me.fgDispPost.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgDispPost.Styles"))
        Me.fgDispPost.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "抽出した返却担当者"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgReturnUser
        '
        Me.fgReturnUser.AllowEditing = False
        Me.fgReturnUser.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgReturnUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgReturnUser.Location = New System.Drawing.Point(0, 32)
        Me.fgReturnUser.Name = "fgReturnUser"
        Me.fgReturnUser.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgReturnUser.ShowCursor = True
        Me.fgReturnUser.Size = New System.Drawing.Size(260, 167)
        Me.fgReturnUser.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgReturnUser.Styles"))
        Me.fgReturnUser.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(260, 32)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "抽出した貸出担当者"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgRentUser
        '
        Me.fgRentUser.AllowEditing = False
        Me.fgRentUser.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgRentUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgRentUser.Location = New System.Drawing.Point(0, 32)
        Me.fgRentUser.Name = "fgRentUser"
        Me.fgRentUser.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgRentUser.ShowCursor = True
        Me.fgRentUser.Size = New System.Drawing.Size(260, 167)
        Me.fgRentUser.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgRentUser.Styles"))
        Me.fgRentUser.TabIndex = 10
        '
        'pnlMasters
        '
        Me.pnlMasters.AutoScroll = True
        Me.pnlMasters.Controls.Add(Me.Panel8)
        Me.pnlMasters.Controls.Add(Me.Panel7)
        Me.pnlMasters.Controls.Add(Me.Panel6)
        Me.pnlMasters.Controls.Add(Me.Panel5)
        Me.pnlMasters.Controls.Add(Me.Panel4)
        Me.pnlMasters.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMasters.Location = New System.Drawing.Point(0, 224)
        Me.pnlMasters.Name = "pnlMasters"
        Me.pnlMasters.Size = New System.Drawing.Size(1008, 216)
        Me.pnlMasters.TabIndex = 13
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.fgDisease)
        Me.Panel8.Controls.Add(Me.Label8)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(1300, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(260, 199)
        Me.Panel8.TabIndex = 18
        '
        'fgDisease
        '
        Me.fgDisease.AllowEditing = False
        Me.fgDisease.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgDisease.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgDisease.Location = New System.Drawing.Point(0, 32)
        Me.fgDisease.Name = "fgDisease"
        Me.fgDisease.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgDisease.ShowCursor = True
        Me.fgDisease.Size = New System.Drawing.Size(260, 167)
        Me.fgDisease.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgDisease.Styles"))
        Me.fgDisease.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(260, 32)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "抽出した感染症"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.fgReturnUser)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(1040, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(260, 199)
        Me.Panel7.TabIndex = 17
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.fgRentUser)
        Me.Panel6.Controls.Add(Me.Label5)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(780, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(260, 199)
        Me.Panel6.TabIndex = 16
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.fgDispPost)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(520, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(260, 199)
        Me.Panel5.TabIndex = 15
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.fgEquipment)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(520, 199)
        Me.Panel4.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Orange
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Location = New System.Drawing.Point(0, 440)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(1008, 32)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "成型されたデータ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgFormated
        '
        Me.fgFormated.AllowEditing = False
        Me.fgFormated.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgFormated.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.fgFormated.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgFormated.ForeColor = System.Drawing.Color.Navy
        Me.fgFormated.Location = New System.Drawing.Point(4, 4)
        Me.fgFormated.Name = "fgFormated"
        Me.fgFormated.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgFormated.ShowCursor = True
        Me.fgFormated.Size = New System.Drawing.Size(1000, 193)
        Me.fgFormated.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgFormated.Styles"))
        Me.fgFormated.TabIndex = 15
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Orange
        Me.Panel1.Controls.Add(Me.fgFormated)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 472)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 201)
        Me.Panel1.TabIndex = 16
        '
        'FA2_DataConfirm_TRentHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 731)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.pnlMasters)
        Me.Controls.Add(Me.fgOriginal)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FA2_DataConfirm_TRentHistory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "インポートするデータの確認"
        CType(Me.fgOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.fgEquipment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgDispPost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgReturnUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgRentUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMasters.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        CType(Me.fgDisease, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.fgFormated, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fgOriginal As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents fgEquipment As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents fgDispPost As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents fgReturnUser As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents fgRentUser As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlMasters As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents fgFormated As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents fgDisease As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
End Class
