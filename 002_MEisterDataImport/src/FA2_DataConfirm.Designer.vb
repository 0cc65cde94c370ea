<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FA2_DataConfirm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FA2_DataConfirm))
        Me.fgOriginal = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fgMaker = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.fgModel = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fgPost = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.fgSupplier = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlMasters = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.fgCatalog = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.fgSubCategory = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.fgCategory = New C1.Win.C1FlexGrid.C1FlexGrid()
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
        CType(Me.fgMaker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgModel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgPost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMasters.SuspendLayout()
        Me.Panel10.SuspendLayout()
        CType(Me.fgCatalog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        CType(Me.fgSubCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        CType(Me.fgCategory, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label2.Size = New System.Drawing.Size(260, 32)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "抽出したメーカ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgMaker
        '
        Me.fgMaker.AllowEditing = False
        Me.fgMaker.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgMaker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgMaker.Location = New System.Drawing.Point(0, 32)
        Me.fgMaker.Name = "fgMaker"
        Me.fgMaker.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgMaker.ShowCursor = True
        Me.fgMaker.Size = New System.Drawing.Size(260, 167)
        Me.fgMaker.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgMaker.Styles"))
        Me.fgMaker.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(260, 32)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "抽出した型式"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgModel
        '
        Me.fgModel.AllowEditing = False
        Me.fgModel.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgModel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgModel.Location = New System.Drawing.Point(0, 32)
        Me.fgModel.Name = "fgModel"
        Me.fgModel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgModel.ShowCursor = True
        Me.fgModel.Size = New System.Drawing.Size(260, 167)
        Me.fgModel.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgModel.Styles"))
        Me.fgModel.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "抽出した部署"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgPost
        '
        Me.fgPost.AllowEditing = False
        Me.fgPost.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgPost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgPost.Location = New System.Drawing.Point(0, 32)
        Me.fgPost.Name = "fgPost"
        Me.fgPost.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgPost.ShowCursor = True
        Me.fgPost.Size = New System.Drawing.Size(260, 167)
        Me.fgPost.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgPost.Styles"))
        Me.fgPost.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(260, 32)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "抽出した業者"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'fgSupplier
        '
        Me.fgSupplier.AllowEditing = False
        Me.fgSupplier.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgSupplier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgSupplier.Location = New System.Drawing.Point(0, 32)
        Me.fgSupplier.Name = "fgSupplier"
        Me.fgSupplier.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSupplier.ShowCursor = True
        Me.fgSupplier.Size = New System.Drawing.Size(260, 167)
        Me.fgSupplier.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgSupplier.Styles"))
        Me.fgSupplier.TabIndex = 10
        '
        'pnlMasters
        '
        Me.pnlMasters.AutoScroll = True
        Me.pnlMasters.Controls.Add(Me.Panel10)
        Me.pnlMasters.Controls.Add(Me.Panel9)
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
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.fgCatalog)
        Me.Panel10.Controls.Add(Me.Label7)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(1560, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(720, 199)
        Me.Panel10.TabIndex = 19
        '
        'fgCatalog
        '
        Me.fgCatalog.AllowEditing = False
        Me.fgCatalog.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgCatalog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCatalog.Location = New System.Drawing.Point(0, 32)
        Me.fgCatalog.Name = "fgCatalog"
        Me.fgCatalog.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCatalog.ShowCursor = True
        Me.fgCatalog.Size = New System.Drawing.Size(720, 167)
        Me.fgCatalog.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCatalog.Styles"))
        Me.fgCatalog.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(720, 32)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "抽出したカタログ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.fgSubCategory)
        Me.Panel9.Controls.Add(Me.Label9)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(1300, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(260, 199)
        Me.Panel9.TabIndex = 19
        '
        'fgSubCategory
        '
        Me.fgSubCategory.AllowEditing = False
        Me.fgSubCategory.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgSubCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgSubCategory.Location = New System.Drawing.Point(0, 32)
        Me.fgSubCategory.Name = "fgSubCategory"
        Me.fgSubCategory.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgSubCategory.ShowCursor = True
        Me.fgSubCategory.Size = New System.Drawing.Size(260, 167)
        Me.fgSubCategory.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgSubCategory.Styles"))
        Me.fgSubCategory.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(260, 32)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "抽出したサブカテゴリ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.fgCategory)
        Me.Panel8.Controls.Add(Me.Label8)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(1040, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(260, 199)
        Me.Panel8.TabIndex = 18
        '
        'fgCategory
        '
        Me.fgCategory.AllowEditing = False
        Me.fgCategory.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgCategory.Location = New System.Drawing.Point(0, 32)
        Me.fgCategory.Name = "fgCategory"
        Me.fgCategory.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgCategory.ShowCursor = True
        Me.fgCategory.Size = New System.Drawing.Size(260, 167)
        Me.fgCategory.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fgCategory.Styles"))
        Me.fgCategory.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(260, 32)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "抽出したカテゴリ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.fgPost)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(780, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(260, 199)
        Me.Panel7.TabIndex = 17
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.fgSupplier)
        Me.Panel6.Controls.Add(Me.Label5)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(520, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(260, 199)
        Me.Panel6.TabIndex = 16
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.fgModel)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(260, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(260, 199)
        Me.Panel5.TabIndex = 15
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.fgMaker)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(260, 199)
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
        'FA2_DataConfirm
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
        Me.Name = "FA2_DataConfirm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "インポートするデータの確認"
        CType(Me.fgOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.fgMaker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgModel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgPost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgSupplier, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMasters.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        CType(Me.fgCatalog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        CType(Me.fgSubCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        CType(Me.fgCategory, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents fgMaker As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents fgModel As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents fgPost As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents fgSupplier As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlMasters As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents fgFormated As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents fgCatalog As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents fgSubCategory As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgCategory As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
End Class
