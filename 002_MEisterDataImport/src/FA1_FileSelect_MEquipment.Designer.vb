<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FA1_FileSelect_MEquipment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FA1_FileSelect_MEquipment))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtImportFile = New System.Windows.Forms.TextBox()
        Me.btnFileBrowse = New System.Windows.Forms.Button()
        Me.fg = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctsmiConvertToHalfChar = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.pnlFields = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblEquipNo_MEister = New System.Windows.Forms.Label()
        Me.cboAdditionalInfo_Excel10 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel9 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel8 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel7 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel6 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel5 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel4 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel3 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel2 = New System.Windows.Forms.ComboBox()
        Me.cboAdditionalInfo_Excel1 = New System.Windows.Forms.ComboBox()
        Me.cboMemo_Excel = New System.Windows.Forms.ComboBox()
        Me.cboEquipNo_Excel = New System.Windows.Forms.ComboBox()
        Me.lblAdditionalInfo_MEister10 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister9 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister8 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister7 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister6 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister5 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister4 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister3 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister2 = New System.Windows.Forms.Label()
        Me.lblAdditionalInfo_MEister1 = New System.Windows.Forms.Label()
        Me.lblMemo_MEister = New System.Windows.Forms.Label()
        Me.lblEquipName_MEister = New System.Windows.Forms.Label()
        Me.cboLife_Excel = New System.Windows.Forms.ComboBox()
        Me.cboEquipName_Excel = New System.Windows.Forms.ComboBox()
        Me.cboFixedPrice_Excel = New System.Windows.Forms.ComboBox()
        Me.cboLotNo_Excel = New System.Windows.Forms.ComboBox()
        Me.cboPurchasePrice_Excel = New System.Windows.Forms.ComboBox()
        Me.lblMakerName_MEister = New System.Windows.Forms.Label()
        Me.cboDateOfPurchase_Excel = New System.Windows.Forms.ComboBox()
        Me.cboMakerName_Excel = New System.Windows.Forms.ComboBox()
        Me.cboCapacitance_Excel = New System.Windows.Forms.ComboBox()
        Me.lblModelName_MEister = New System.Windows.Forms.Label()
        Me.cboApprovalNo_Excel = New System.Windows.Forms.ComboBox()
        Me.cboModelName_Excel = New System.Windows.Forms.ComboBox()
        Me.lblLife_MEister = New System.Windows.Forms.Label()
        Me.cboJanCode_Excel = New System.Windows.Forms.ComboBox()
        Me.lblFixedPrice_MEister = New System.Windows.Forms.Label()
        Me.lblLotNo_MEister = New System.Windows.Forms.Label()
        Me.lblPurchasePrice_MEister = New System.Windows.Forms.Label()
        Me.cboBihinNo_Excel = New System.Windows.Forms.ComboBox()
        Me.lblDateOfPurchase_MEister = New System.Windows.Forms.Label()
        Me.cboSupplierName_Excel = New System.Windows.Forms.ComboBox()
        Me.lblCapacitance_MEister = New System.Windows.Forms.Label()
        Me.cboSubCategoryName2_Excel = New System.Windows.Forms.ComboBox()
        Me.lblApprovalNo_MEister = New System.Windows.Forms.Label()
        Me.cboMangPostName_Excel = New System.Windows.Forms.ComboBox()
        Me.cboCategoryName_Excel = New System.Windows.Forms.ComboBox()
        Me.lblSupplierName_MEister = New System.Windows.Forms.Label()
        Me.cboSubCategoryName1_Excel = New System.Windows.Forms.ComboBox()
        Me.lblMangPostName_MEister = New System.Windows.Forms.Label()
        Me.lblCategoryName_MEister = New System.Windows.Forms.Label()
        Me.lblSubCategoryName1_MEister = New System.Windows.Forms.Label()
        Me.lblSubCategoryName2_MEister = New System.Windows.Forms.Label()
        Me.lblBihinNo_MEister = New System.Windows.Forms.Label()
        Me.lblJanCode_MEister = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.pbExcelIcon = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctsmiOpenViaExcelApp = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlFields.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.pbExcelIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "　　　　（１）インポートするファイルを選択してください。"
        '
        'txtImportFile
        '
        Me.txtImportFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtImportFile.Location = New System.Drawing.Point(80, 40)
        Me.txtImportFile.Name = "txtImportFile"
        Me.txtImportFile.Size = New System.Drawing.Size(832, 19)
        Me.txtImportFile.TabIndex = 1
        '
        'btnFileBrowse
        '
        Me.btnFileBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileBrowse.Location = New System.Drawing.Point(918, 36)
        Me.btnFileBrowse.Name = "btnFileBrowse"
        Me.btnFileBrowse.Size = New System.Drawing.Size(50, 23)
        Me.btnFileBrowse.TabIndex = 2
        Me.btnFileBrowse.Text = "参照"
        Me.btnFileBrowse.UseVisualStyleBackColor = True
        '
        'fg
        '
        Me.fg.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fg.ContextMenuStrip = Me.ContextMenuStrip1
        Me.fg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.fg.Location = New System.Drawing.Point(0, 170)
        Me.fg.Name = "fg"
        Me.fg.Rows.DefaultSize = 18
        Me.fg.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg.Size = New System.Drawing.Size(1008, 503)
        Me.fg.StyleInfo = resources.GetString("fg.StyleInfo")
        Me.fg.TabIndex = 49
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctsmiConvertToHalfChar, Me.ctsmiOpenViaExcelApp})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(223, 70)
        '
        'ctsmiConvertToHalfChar
        '
        Me.ctsmiConvertToHalfChar.Name = "ctsmiConvertToHalfChar"
        Me.ctsmiConvertToHalfChar.Size = New System.Drawing.Size(222, 22)
        Me.ctsmiConvertToHalfChar.Text = "[fieldname] を半角に変換する"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblInfo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 709)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 53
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pbExcelIcon)
        Me.Panel1.Controls.Add(Me.btnRefresh)
        Me.Panel1.Controls.Add(Me.btnFileBrowse)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtImportFile)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 80)
        Me.Panel1.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Image = My.Resources.Resources.refresh_16xLG
        Me.btnRefresh.Location = New System.Drawing.Point(973, 36)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 23)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'pnlFields
        '
        Me.pnlFields.AutoScroll = True
        Me.pnlFields.Controls.Add(Me.Panel4)
        Me.pnlFields.Controls.Add(Me.Panel3)
        Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFields.Location = New System.Drawing.Point(0, 98)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(1008, 72)
        Me.pnlFields.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.AutoScroll = True
        Me.Panel4.Controls.Add(Me.lblEquipNo_MEister)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel10)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel9)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel8)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel7)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel6)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel5)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel4)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel3)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel2)
        Me.Panel4.Controls.Add(Me.cboAdditionalInfo_Excel1)
        Me.Panel4.Controls.Add(Me.cboMemo_Excel)
        Me.Panel4.Controls.Add(Me.cboEquipNo_Excel)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister10)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister9)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister8)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister7)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister6)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister5)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister4)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister3)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister2)
        Me.Panel4.Controls.Add(Me.lblAdditionalInfo_MEister1)
        Me.Panel4.Controls.Add(Me.lblMemo_MEister)
        Me.Panel4.Controls.Add(Me.lblEquipName_MEister)
        Me.Panel4.Controls.Add(Me.cboLife_Excel)
        Me.Panel4.Controls.Add(Me.cboEquipName_Excel)
        Me.Panel4.Controls.Add(Me.cboFixedPrice_Excel)
        Me.Panel4.Controls.Add(Me.cboLotNo_Excel)
        Me.Panel4.Controls.Add(Me.cboPurchasePrice_Excel)
        Me.Panel4.Controls.Add(Me.lblMakerName_MEister)
        Me.Panel4.Controls.Add(Me.cboDateOfPurchase_Excel)
        Me.Panel4.Controls.Add(Me.cboMakerName_Excel)
        Me.Panel4.Controls.Add(Me.cboCapacitance_Excel)
        Me.Panel4.Controls.Add(Me.lblModelName_MEister)
        Me.Panel4.Controls.Add(Me.cboApprovalNo_Excel)
        Me.Panel4.Controls.Add(Me.cboModelName_Excel)
        Me.Panel4.Controls.Add(Me.lblLife_MEister)
        Me.Panel4.Controls.Add(Me.cboJanCode_Excel)
        Me.Panel4.Controls.Add(Me.lblFixedPrice_MEister)
        Me.Panel4.Controls.Add(Me.lblLotNo_MEister)
        Me.Panel4.Controls.Add(Me.lblPurchasePrice_MEister)
        Me.Panel4.Controls.Add(Me.cboBihinNo_Excel)
        Me.Panel4.Controls.Add(Me.lblDateOfPurchase_MEister)
        Me.Panel4.Controls.Add(Me.cboSupplierName_Excel)
        Me.Panel4.Controls.Add(Me.lblCapacitance_MEister)
        Me.Panel4.Controls.Add(Me.cboSubCategoryName2_Excel)
        Me.Panel4.Controls.Add(Me.lblApprovalNo_MEister)
        Me.Panel4.Controls.Add(Me.cboMangPostName_Excel)
        Me.Panel4.Controls.Add(Me.cboCategoryName_Excel)
        Me.Panel4.Controls.Add(Me.lblSupplierName_MEister)
        Me.Panel4.Controls.Add(Me.cboSubCategoryName1_Excel)
        Me.Panel4.Controls.Add(Me.lblMangPostName_MEister)
        Me.Panel4.Controls.Add(Me.lblCategoryName_MEister)
        Me.Panel4.Controls.Add(Me.lblSubCategoryName1_MEister)
        Me.Panel4.Controls.Add(Me.lblSubCategoryName2_MEister)
        Me.Panel4.Controls.Add(Me.lblBihinNo_MEister)
        Me.Panel4.Controls.Add(Me.lblJanCode_MEister)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(72, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(936, 72)
        Me.Panel4.TabIndex = 8
        '
        'lblEquipNo_MEister
        '
        Me.lblEquipNo_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblEquipNo_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEquipNo_MEister.ForeColor = System.Drawing.Color.Blue
        Me.lblEquipNo_MEister.Location = New System.Drawing.Point(8, 8)
        Me.lblEquipNo_MEister.Name = "lblEquipNo_MEister"
        Me.lblEquipNo_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblEquipNo_MEister.TabIndex = 11
        Me.lblEquipNo_MEister.Text = "管理No"
        Me.lblEquipNo_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAdditionalInfo_Excel10
        '
        Me.cboAdditionalInfo_Excel10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel10.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel10.Location = New System.Drawing.Point(3592, 32)
        Me.cboAdditionalInfo_Excel10.Name = "cboAdditionalInfo_Excel10"
        Me.cboAdditionalInfo_Excel10.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel10.TabIndex = 68
        '
        'cboAdditionalInfo_Excel9
        '
        Me.cboAdditionalInfo_Excel9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel9.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel9.Location = New System.Drawing.Point(3464, 32)
        Me.cboAdditionalInfo_Excel9.Name = "cboAdditionalInfo_Excel9"
        Me.cboAdditionalInfo_Excel9.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel9.TabIndex = 66
        '
        'cboAdditionalInfo_Excel8
        '
        Me.cboAdditionalInfo_Excel8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel8.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel8.Location = New System.Drawing.Point(3336, 32)
        Me.cboAdditionalInfo_Excel8.Name = "cboAdditionalInfo_Excel8"
        Me.cboAdditionalInfo_Excel8.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel8.TabIndex = 64
        '
        'cboAdditionalInfo_Excel7
        '
        Me.cboAdditionalInfo_Excel7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel7.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel7.Location = New System.Drawing.Point(3208, 32)
        Me.cboAdditionalInfo_Excel7.Name = "cboAdditionalInfo_Excel7"
        Me.cboAdditionalInfo_Excel7.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel7.TabIndex = 62
        '
        'cboAdditionalInfo_Excel6
        '
        Me.cboAdditionalInfo_Excel6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel6.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel6.Location = New System.Drawing.Point(3080, 32)
        Me.cboAdditionalInfo_Excel6.Name = "cboAdditionalInfo_Excel6"
        Me.cboAdditionalInfo_Excel6.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel6.TabIndex = 60
        '
        'cboAdditionalInfo_Excel5
        '
        Me.cboAdditionalInfo_Excel5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel5.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel5.Location = New System.Drawing.Point(2952, 32)
        Me.cboAdditionalInfo_Excel5.Name = "cboAdditionalInfo_Excel5"
        Me.cboAdditionalInfo_Excel5.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel5.TabIndex = 58
        '
        'cboAdditionalInfo_Excel4
        '
        Me.cboAdditionalInfo_Excel4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel4.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel4.Location = New System.Drawing.Point(2824, 32)
        Me.cboAdditionalInfo_Excel4.Name = "cboAdditionalInfo_Excel4"
        Me.cboAdditionalInfo_Excel4.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel4.TabIndex = 56
        '
        'cboAdditionalInfo_Excel3
        '
        Me.cboAdditionalInfo_Excel3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel3.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel3.Location = New System.Drawing.Point(2696, 32)
        Me.cboAdditionalInfo_Excel3.Name = "cboAdditionalInfo_Excel3"
        Me.cboAdditionalInfo_Excel3.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel3.TabIndex = 54
        '
        'cboAdditionalInfo_Excel2
        '
        Me.cboAdditionalInfo_Excel2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel2.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel2.Location = New System.Drawing.Point(2568, 32)
        Me.cboAdditionalInfo_Excel2.Name = "cboAdditionalInfo_Excel2"
        Me.cboAdditionalInfo_Excel2.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel2.TabIndex = 52
        '
        'cboAdditionalInfo_Excel1
        '
        Me.cboAdditionalInfo_Excel1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAdditionalInfo_Excel1.FormattingEnabled = True
        Me.cboAdditionalInfo_Excel1.Location = New System.Drawing.Point(2440, 32)
        Me.cboAdditionalInfo_Excel1.Name = "cboAdditionalInfo_Excel1"
        Me.cboAdditionalInfo_Excel1.Size = New System.Drawing.Size(121, 20)
        Me.cboAdditionalInfo_Excel1.TabIndex = 50
        '
        'cboMemo_Excel
        '
        Me.cboMemo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMemo_Excel.FormattingEnabled = True
        Me.cboMemo_Excel.Location = New System.Drawing.Point(2312, 32)
        Me.cboMemo_Excel.Name = "cboMemo_Excel"
        Me.cboMemo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboMemo_Excel.TabIndex = 48
        '
        'cboEquipNo_Excel
        '
        Me.cboEquipNo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEquipNo_Excel.FormattingEnabled = True
        Me.cboEquipNo_Excel.Location = New System.Drawing.Point(8, 32)
        Me.cboEquipNo_Excel.Name = "cboEquipNo_Excel"
        Me.cboEquipNo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboEquipNo_Excel.TabIndex = 12
        '
        'lblAdditionalInfo_MEister10
        '
        Me.lblAdditionalInfo_MEister10.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister10.Location = New System.Drawing.Point(3592, 8)
        Me.lblAdditionalInfo_MEister10.Name = "lblAdditionalInfo_MEister10"
        Me.lblAdditionalInfo_MEister10.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister10.TabIndex = 67
        Me.lblAdditionalInfo_MEister10.Text = "追加情報10"
        Me.lblAdditionalInfo_MEister10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister9
        '
        Me.lblAdditionalInfo_MEister9.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister9.Location = New System.Drawing.Point(3464, 8)
        Me.lblAdditionalInfo_MEister9.Name = "lblAdditionalInfo_MEister9"
        Me.lblAdditionalInfo_MEister9.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister9.TabIndex = 65
        Me.lblAdditionalInfo_MEister9.Text = "追加情報9"
        Me.lblAdditionalInfo_MEister9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister8
        '
        Me.lblAdditionalInfo_MEister8.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister8.Location = New System.Drawing.Point(3336, 8)
        Me.lblAdditionalInfo_MEister8.Name = "lblAdditionalInfo_MEister8"
        Me.lblAdditionalInfo_MEister8.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister8.TabIndex = 63
        Me.lblAdditionalInfo_MEister8.Text = "追加情報8"
        Me.lblAdditionalInfo_MEister8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister7
        '
        Me.lblAdditionalInfo_MEister7.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister7.Location = New System.Drawing.Point(3208, 8)
        Me.lblAdditionalInfo_MEister7.Name = "lblAdditionalInfo_MEister7"
        Me.lblAdditionalInfo_MEister7.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister7.TabIndex = 61
        Me.lblAdditionalInfo_MEister7.Text = "追加情報7"
        Me.lblAdditionalInfo_MEister7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister6
        '
        Me.lblAdditionalInfo_MEister6.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister6.Location = New System.Drawing.Point(3080, 8)
        Me.lblAdditionalInfo_MEister6.Name = "lblAdditionalInfo_MEister6"
        Me.lblAdditionalInfo_MEister6.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister6.TabIndex = 59
        Me.lblAdditionalInfo_MEister6.Text = "追加情報6"
        Me.lblAdditionalInfo_MEister6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister5
        '
        Me.lblAdditionalInfo_MEister5.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister5.Location = New System.Drawing.Point(2952, 8)
        Me.lblAdditionalInfo_MEister5.Name = "lblAdditionalInfo_MEister5"
        Me.lblAdditionalInfo_MEister5.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister5.TabIndex = 57
        Me.lblAdditionalInfo_MEister5.Text = "追加情報5"
        Me.lblAdditionalInfo_MEister5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister4
        '
        Me.lblAdditionalInfo_MEister4.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister4.Location = New System.Drawing.Point(2824, 8)
        Me.lblAdditionalInfo_MEister4.Name = "lblAdditionalInfo_MEister4"
        Me.lblAdditionalInfo_MEister4.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister4.TabIndex = 55
        Me.lblAdditionalInfo_MEister4.Text = "追加情報4"
        Me.lblAdditionalInfo_MEister4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister3
        '
        Me.lblAdditionalInfo_MEister3.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister3.Location = New System.Drawing.Point(2696, 8)
        Me.lblAdditionalInfo_MEister3.Name = "lblAdditionalInfo_MEister3"
        Me.lblAdditionalInfo_MEister3.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister3.TabIndex = 53
        Me.lblAdditionalInfo_MEister3.Text = "追加情報3"
        Me.lblAdditionalInfo_MEister3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister2
        '
        Me.lblAdditionalInfo_MEister2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister2.Location = New System.Drawing.Point(2568, 8)
        Me.lblAdditionalInfo_MEister2.Name = "lblAdditionalInfo_MEister2"
        Me.lblAdditionalInfo_MEister2.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister2.TabIndex = 51
        Me.lblAdditionalInfo_MEister2.Text = "追加情報2"
        Me.lblAdditionalInfo_MEister2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAdditionalInfo_MEister1
        '
        Me.lblAdditionalInfo_MEister1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdditionalInfo_MEister1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdditionalInfo_MEister1.Location = New System.Drawing.Point(2440, 8)
        Me.lblAdditionalInfo_MEister1.Name = "lblAdditionalInfo_MEister1"
        Me.lblAdditionalInfo_MEister1.Size = New System.Drawing.Size(120, 16)
        Me.lblAdditionalInfo_MEister1.TabIndex = 49
        Me.lblAdditionalInfo_MEister1.Text = "追加情報1"
        Me.lblAdditionalInfo_MEister1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMemo_MEister
        '
        Me.lblMemo_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblMemo_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMemo_MEister.Location = New System.Drawing.Point(2312, 8)
        Me.lblMemo_MEister.Name = "lblMemo_MEister"
        Me.lblMemo_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblMemo_MEister.TabIndex = 47
        Me.lblMemo_MEister.Text = "備考"
        Me.lblMemo_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEquipName_MEister
        '
        Me.lblEquipName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblEquipName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEquipName_MEister.ForeColor = System.Drawing.Color.Blue
        Me.lblEquipName_MEister.Location = New System.Drawing.Point(136, 8)
        Me.lblEquipName_MEister.Name = "lblEquipName_MEister"
        Me.lblEquipName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblEquipName_MEister.TabIndex = 13
        Me.lblEquipName_MEister.Text = "機器名称"
        Me.lblEquipName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboLife_Excel
        '
        Me.cboLife_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLife_Excel.FormattingEnabled = True
        Me.cboLife_Excel.Location = New System.Drawing.Point(2184, 32)
        Me.cboLife_Excel.Name = "cboLife_Excel"
        Me.cboLife_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboLife_Excel.TabIndex = 46
        '
        'cboEquipName_Excel
        '
        Me.cboEquipName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEquipName_Excel.FormattingEnabled = True
        Me.cboEquipName_Excel.Location = New System.Drawing.Point(136, 32)
        Me.cboEquipName_Excel.Name = "cboEquipName_Excel"
        Me.cboEquipName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboEquipName_Excel.TabIndex = 14
        '
        'cboFixedPrice_Excel
        '
        Me.cboFixedPrice_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFixedPrice_Excel.FormattingEnabled = True
        Me.cboFixedPrice_Excel.Location = New System.Drawing.Point(2056, 32)
        Me.cboFixedPrice_Excel.Name = "cboFixedPrice_Excel"
        Me.cboFixedPrice_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboFixedPrice_Excel.TabIndex = 44
        '
        'cboLotNo_Excel
        '
        Me.cboLotNo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLotNo_Excel.FormattingEnabled = True
        Me.cboLotNo_Excel.Location = New System.Drawing.Point(520, 32)
        Me.cboLotNo_Excel.Name = "cboLotNo_Excel"
        Me.cboLotNo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboLotNo_Excel.TabIndex = 20
        '
        'cboPurchasePrice_Excel
        '
        Me.cboPurchasePrice_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurchasePrice_Excel.FormattingEnabled = True
        Me.cboPurchasePrice_Excel.Location = New System.Drawing.Point(1928, 32)
        Me.cboPurchasePrice_Excel.Name = "cboPurchasePrice_Excel"
        Me.cboPurchasePrice_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboPurchasePrice_Excel.TabIndex = 42
        '
        'lblMakerName_MEister
        '
        Me.lblMakerName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblMakerName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMakerName_MEister.Location = New System.Drawing.Point(264, 8)
        Me.lblMakerName_MEister.Name = "lblMakerName_MEister"
        Me.lblMakerName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblMakerName_MEister.TabIndex = 15
        Me.lblMakerName_MEister.Text = "メーカ名"
        Me.lblMakerName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDateOfPurchase_Excel
        '
        Me.cboDateOfPurchase_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateOfPurchase_Excel.FormattingEnabled = True
        Me.cboDateOfPurchase_Excel.Location = New System.Drawing.Point(1800, 32)
        Me.cboDateOfPurchase_Excel.Name = "cboDateOfPurchase_Excel"
        Me.cboDateOfPurchase_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDateOfPurchase_Excel.TabIndex = 40
        '
        'cboMakerName_Excel
        '
        Me.cboMakerName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMakerName_Excel.FormattingEnabled = True
        Me.cboMakerName_Excel.Location = New System.Drawing.Point(264, 32)
        Me.cboMakerName_Excel.Name = "cboMakerName_Excel"
        Me.cboMakerName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboMakerName_Excel.TabIndex = 16
        '
        'cboCapacitance_Excel
        '
        Me.cboCapacitance_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCapacitance_Excel.FormattingEnabled = True
        Me.cboCapacitance_Excel.Location = New System.Drawing.Point(1672, 32)
        Me.cboCapacitance_Excel.Name = "cboCapacitance_Excel"
        Me.cboCapacitance_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboCapacitance_Excel.TabIndex = 38
        '
        'lblModelName_MEister
        '
        Me.lblModelName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblModelName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModelName_MEister.Location = New System.Drawing.Point(392, 8)
        Me.lblModelName_MEister.Name = "lblModelName_MEister"
        Me.lblModelName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblModelName_MEister.TabIndex = 17
        Me.lblModelName_MEister.Text = "型式"
        Me.lblModelName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboApprovalNo_Excel
        '
        Me.cboApprovalNo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApprovalNo_Excel.FormattingEnabled = True
        Me.cboApprovalNo_Excel.Location = New System.Drawing.Point(1544, 32)
        Me.cboApprovalNo_Excel.Name = "cboApprovalNo_Excel"
        Me.cboApprovalNo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboApprovalNo_Excel.TabIndex = 36
        '
        'cboModelName_Excel
        '
        Me.cboModelName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModelName_Excel.FormattingEnabled = True
        Me.cboModelName_Excel.Location = New System.Drawing.Point(392, 32)
        Me.cboModelName_Excel.Name = "cboModelName_Excel"
        Me.cboModelName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboModelName_Excel.TabIndex = 18
        '
        'lblLife_MEister
        '
        Me.lblLife_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblLife_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLife_MEister.Location = New System.Drawing.Point(2184, 8)
        Me.lblLife_MEister.Name = "lblLife_MEister"
        Me.lblLife_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblLife_MEister.TabIndex = 45
        Me.lblLife_MEister.Text = "法定耐用年数"
        Me.lblLife_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboJanCode_Excel
        '
        Me.cboJanCode_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJanCode_Excel.FormattingEnabled = True
        Me.cboJanCode_Excel.Location = New System.Drawing.Point(1416, 32)
        Me.cboJanCode_Excel.Name = "cboJanCode_Excel"
        Me.cboJanCode_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboJanCode_Excel.TabIndex = 34
        '
        'lblFixedPrice_MEister
        '
        Me.lblFixedPrice_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblFixedPrice_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFixedPrice_MEister.Location = New System.Drawing.Point(2056, 8)
        Me.lblFixedPrice_MEister.Name = "lblFixedPrice_MEister"
        Me.lblFixedPrice_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblFixedPrice_MEister.TabIndex = 43
        Me.lblFixedPrice_MEister.Text = "定価"
        Me.lblFixedPrice_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLotNo_MEister
        '
        Me.lblLotNo_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblLotNo_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLotNo_MEister.Location = New System.Drawing.Point(520, 8)
        Me.lblLotNo_MEister.Name = "lblLotNo_MEister"
        Me.lblLotNo_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblLotNo_MEister.TabIndex = 19
        Me.lblLotNo_MEister.Text = "LotNo／製造No"
        Me.lblLotNo_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPurchasePrice_MEister
        '
        Me.lblPurchasePrice_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblPurchasePrice_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPurchasePrice_MEister.Location = New System.Drawing.Point(1928, 8)
        Me.lblPurchasePrice_MEister.Name = "lblPurchasePrice_MEister"
        Me.lblPurchasePrice_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblPurchasePrice_MEister.TabIndex = 41
        Me.lblPurchasePrice_MEister.Text = "購入価格"
        Me.lblPurchasePrice_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboBihinNo_Excel
        '
        Me.cboBihinNo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBihinNo_Excel.FormattingEnabled = True
        Me.cboBihinNo_Excel.Location = New System.Drawing.Point(1288, 32)
        Me.cboBihinNo_Excel.Name = "cboBihinNo_Excel"
        Me.cboBihinNo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboBihinNo_Excel.TabIndex = 32
        '
        'lblDateOfPurchase_MEister
        '
        Me.lblDateOfPurchase_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateOfPurchase_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDateOfPurchase_MEister.Location = New System.Drawing.Point(1800, 8)
        Me.lblDateOfPurchase_MEister.Name = "lblDateOfPurchase_MEister"
        Me.lblDateOfPurchase_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDateOfPurchase_MEister.TabIndex = 39
        Me.lblDateOfPurchase_MEister.Text = "購入年月日"
        Me.lblDateOfPurchase_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSupplierName_Excel
        '
        Me.cboSupplierName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSupplierName_Excel.FormattingEnabled = True
        Me.cboSupplierName_Excel.Location = New System.Drawing.Point(648, 32)
        Me.cboSupplierName_Excel.Name = "cboSupplierName_Excel"
        Me.cboSupplierName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboSupplierName_Excel.TabIndex = 22
        '
        'lblCapacitance_MEister
        '
        Me.lblCapacitance_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblCapacitance_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCapacitance_MEister.Location = New System.Drawing.Point(1672, 8)
        Me.lblCapacitance_MEister.Name = "lblCapacitance_MEister"
        Me.lblCapacitance_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblCapacitance_MEister.TabIndex = 37
        Me.lblCapacitance_MEister.Text = "電気容量"
        Me.lblCapacitance_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSubCategoryName2_Excel
        '
        Me.cboSubCategoryName2_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubCategoryName2_Excel.FormattingEnabled = True
        Me.cboSubCategoryName2_Excel.Location = New System.Drawing.Point(1160, 32)
        Me.cboSubCategoryName2_Excel.Name = "cboSubCategoryName2_Excel"
        Me.cboSubCategoryName2_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboSubCategoryName2_Excel.TabIndex = 30
        '
        'lblApprovalNo_MEister
        '
        Me.lblApprovalNo_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblApprovalNo_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblApprovalNo_MEister.Location = New System.Drawing.Point(1544, 8)
        Me.lblApprovalNo_MEister.Name = "lblApprovalNo_MEister"
        Me.lblApprovalNo_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblApprovalNo_MEister.TabIndex = 35
        Me.lblApprovalNo_MEister.Text = "医療用承認番号"
        Me.lblApprovalNo_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMangPostName_Excel
        '
        Me.cboMangPostName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMangPostName_Excel.FormattingEnabled = True
        Me.cboMangPostName_Excel.Location = New System.Drawing.Point(776, 32)
        Me.cboMangPostName_Excel.Name = "cboMangPostName_Excel"
        Me.cboMangPostName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboMangPostName_Excel.TabIndex = 24
        '
        'cboCategoryName_Excel
        '
        Me.cboCategoryName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategoryName_Excel.FormattingEnabled = True
        Me.cboCategoryName_Excel.Location = New System.Drawing.Point(904, 32)
        Me.cboCategoryName_Excel.Name = "cboCategoryName_Excel"
        Me.cboCategoryName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboCategoryName_Excel.TabIndex = 26
        '
        'lblSupplierName_MEister
        '
        Me.lblSupplierName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblSupplierName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSupplierName_MEister.Location = New System.Drawing.Point(648, 8)
        Me.lblSupplierName_MEister.Name = "lblSupplierName_MEister"
        Me.lblSupplierName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblSupplierName_MEister.TabIndex = 21
        Me.lblSupplierName_MEister.Text = "業者名"
        Me.lblSupplierName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSubCategoryName1_Excel
        '
        Me.cboSubCategoryName1_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubCategoryName1_Excel.FormattingEnabled = True
        Me.cboSubCategoryName1_Excel.Location = New System.Drawing.Point(1032, 32)
        Me.cboSubCategoryName1_Excel.Name = "cboSubCategoryName1_Excel"
        Me.cboSubCategoryName1_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboSubCategoryName1_Excel.TabIndex = 28
        '
        'lblMangPostName_MEister
        '
        Me.lblMangPostName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblMangPostName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMangPostName_MEister.Location = New System.Drawing.Point(776, 8)
        Me.lblMangPostName_MEister.Name = "lblMangPostName_MEister"
        Me.lblMangPostName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblMangPostName_MEister.TabIndex = 23
        Me.lblMangPostName_MEister.Text = "管理部署名"
        Me.lblMangPostName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCategoryName_MEister
        '
        Me.lblCategoryName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoryName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCategoryName_MEister.Location = New System.Drawing.Point(904, 8)
        Me.lblCategoryName_MEister.Name = "lblCategoryName_MEister"
        Me.lblCategoryName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblCategoryName_MEister.TabIndex = 25
        Me.lblCategoryName_MEister.Text = "カテゴリ"
        Me.lblCategoryName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubCategoryName1_MEister
        '
        Me.lblSubCategoryName1_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubCategoryName1_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubCategoryName1_MEister.Location = New System.Drawing.Point(1032, 8)
        Me.lblSubCategoryName1_MEister.Name = "lblSubCategoryName1_MEister"
        Me.lblSubCategoryName1_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblSubCategoryName1_MEister.TabIndex = 27
        Me.lblSubCategoryName1_MEister.Text = "サブカテゴリ１"
        Me.lblSubCategoryName1_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubCategoryName2_MEister
        '
        Me.lblSubCategoryName2_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubCategoryName2_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSubCategoryName2_MEister.Location = New System.Drawing.Point(1160, 8)
        Me.lblSubCategoryName2_MEister.Name = "lblSubCategoryName2_MEister"
        Me.lblSubCategoryName2_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblSubCategoryName2_MEister.TabIndex = 29
        Me.lblSubCategoryName2_MEister.Text = "サブカテゴリ２"
        Me.lblSubCategoryName2_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBihinNo_MEister
        '
        Me.lblBihinNo_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblBihinNo_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBihinNo_MEister.Location = New System.Drawing.Point(1288, 8)
        Me.lblBihinNo_MEister.Name = "lblBihinNo_MEister"
        Me.lblBihinNo_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblBihinNo_MEister.TabIndex = 31
        Me.lblBihinNo_MEister.Text = "院内備品番号"
        Me.lblBihinNo_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJanCode_MEister
        '
        Me.lblJanCode_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblJanCode_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblJanCode_MEister.Location = New System.Drawing.Point(1416, 8)
        Me.lblJanCode_MEister.Name = "lblJanCode_MEister"
        Me.lblJanCode_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblJanCode_MEister.TabIndex = 33
        Me.lblJanCode_MEister.Text = "JANコード"
        Me.lblJanCode_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(0, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(3713, 27)
        Me.Label8.TabIndex = 10
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.MistyRose
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(3713, 28)
        Me.Label7.TabIndex = 9
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox2)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(72, 72)
        Me.Panel3.TabIndex = 4
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.MistyRose
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(24, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "MEister"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(24, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Excel"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.MistyRose
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(0, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 44)
        Me.Label6.TabIndex = 6
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.MistyRose
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 28)
        Me.Label5.TabIndex = 4
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1008, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "　　　　（２）対応する項目を選択してください。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnNext)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 673)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1008, 36)
        Me.Panel2.TabIndex = 50
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(904, 8)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 52
        Me.btnNext.Text = "次へ"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(824, 8)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 51
        Me.btnBack.Text = "戻る"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'Line1
        '
        Me.Line1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Line1.Location = New System.Drawing.Point(0, 80)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1008, 2)
        Me.Line1.TabIndex = 1
        Me.Line1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbExcelIcon
        '
        Me.pbExcelIcon.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.pbExcelIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbExcelIcon.Image = CType(resources.GetObject("pbExcelIcon.Image"), System.Drawing.Image)
        Me.pbExcelIcon.Location = New System.Drawing.Point(59, 42)
        Me.pbExcelIcon.Name = "pbExcelIcon"
        Me.pbExcelIcon.Size = New System.Drawing.Size(16, 16)
        Me.pbExcelIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbExcelIcon.TabIndex = 4
        Me.pbExcelIcon.TabStop = False
        '
        'ctsmiOpenViaExcelApp
        '
        Me.ctsmiOpenViaExcelApp.Name = "ctsmiOpenViaExcelApp"
        Me.ctsmiOpenViaExcelApp.Size = New System.Drawing.Size(222, 22)
        Me.ctsmiOpenViaExcelApp.Text = "元の Excel ファイルを開く"
        '
        'FA1_FileSelect_MEquipment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 731)
        Me.Controls.Add(Me.fg)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.pnlFields)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FA1_FileSelect_MEquipment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "インポートするファイルの選択 (機器台帳)"
        CType(Me.fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlFields.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.pbExcelIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtImportFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFileBrowse As System.Windows.Forms.Button
    Friend WithEvents fg As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboEquipNo_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEquipName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblEquipName_MEister As System.Windows.Forms.Label
    Friend WithEvents lblEquipNo_MEister As System.Windows.Forms.Label
    Friend WithEvents lblMangPostName_MEister As System.Windows.Forms.Label
    Friend WithEvents lblSupplierName_MEister As System.Windows.Forms.Label
    Friend WithEvents lblModelName_MEister As System.Windows.Forms.Label
    Friend WithEvents lblMakerName_MEister As System.Windows.Forms.Label
    Friend WithEvents cboMangPostName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboSupplierName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboModelName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboMakerName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblLotNo_MEister As System.Windows.Forms.Label
    Friend WithEvents cboLotNo_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblSubCategoryName1_MEister As System.Windows.Forms.Label
    Friend WithEvents lblCategoryName_MEister As System.Windows.Forms.Label
    Friend WithEvents cboSubCategoryName1_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboCategoryName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblBihinNo_MEister As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryName2_MEister As System.Windows.Forms.Label
    Friend WithEvents cboBihinNo_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboSubCategoryName2_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblApprovalNo_MEister As System.Windows.Forms.Label
    Friend WithEvents lblJanCode_MEister As System.Windows.Forms.Label
    Friend WithEvents cboApprovalNo_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboJanCode_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblCapacitance_MEister As System.Windows.Forms.Label
    Friend WithEvents cboCapacitance_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateOfPurchase_MEister As System.Windows.Forms.Label
    Friend WithEvents cboDateOfPurchase_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblPurchasePrice_MEister As System.Windows.Forms.Label
    Friend WithEvents cboPurchasePrice_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblMemo_MEister As System.Windows.Forms.Label
    Friend WithEvents lblLife_MEister As System.Windows.Forms.Label
    Friend WithEvents lblFixedPrice_MEister As System.Windows.Forms.Label
    Friend WithEvents cboMemo_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboLife_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboFixedPrice_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Line1 As System.Windows.Forms.Label
    Friend WithEvents cboAdditionalInfo_Excel1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdditionalInfo_MEister8 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister7 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister6 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister5 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister4 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister3 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister2 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister1 As System.Windows.Forms.Label
    Friend WithEvents cboAdditionalInfo_Excel10 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel9 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel8 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel7 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel6 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel5 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboAdditionalInfo_Excel2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblAdditionalInfo_MEister10 As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalInfo_MEister9 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctsmiConvertToHalfChar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbExcelIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ctsmiOpenViaExcelApp As System.Windows.Forms.ToolStripMenuItem
End Class
