<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FA1_FileSelect_TRentHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FA1_FileSelect_TRentHistory))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtImportFile = New System.Windows.Forms.TextBox
        Me.btnFileBrowse = New System.Windows.Forms.Button
        Me.fg = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tsslblInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlFields = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblEquipNo_MEister = New System.Windows.Forms.Label
        Me.cboEquipNo_Excel = New System.Windows.Forms.ComboBox
        Me.lblDispPostName_MEister = New System.Windows.Forms.Label
        Me.cboDispPostName_Excel = New System.Windows.Forms.ComboBox
        Me.cboDateOfReturn_Excel = New System.Windows.Forms.ComboBox
        Me.lblDateOfRent_MEister = New System.Windows.Forms.Label
        Me.cboDateOfRent_Excel = New System.Windows.Forms.ComboBox
        Me.lblDateOfReturnEx_MEister = New System.Windows.Forms.Label
        Me.cboDateOfReturnEx_Excel = New System.Windows.Forms.ComboBox
        Me.lblDateOfReturn_MEister = New System.Windows.Forms.Label
        Me.cboRentPerson_Excel = New System.Windows.Forms.ComboBox
        Me.cboReturnPerson_Excel = New System.Windows.Forms.ComboBox
        Me.cboDiseaseName_Excel = New System.Windows.Forms.ComboBox
        Me.lblRentPerson_MEister = New System.Windows.Forms.Label
        Me.lblReturnPerson_MEister = New System.Windows.Forms.Label
        Me.lblDiseaseName_MEister = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.Line1 = New System.Windows.Forms.Label
        CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlFields.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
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
        Me.btnFileBrowse.Location = New System.Drawing.Point(920, 40)
        Me.btnFileBrowse.Name = "btnFileBrowse"
        Me.btnFileBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnFileBrowse.TabIndex = 2
        Me.btnFileBrowse.Text = "参照"
        Me.btnFileBrowse.UseVisualStyleBackColor = True
        '
        'fg
        '
        Me.fg.AllowEditing = False
        Me.fg.ColumnInfo = "10,1,0,0,0,80,Columns:0{Width:24;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fg.Location = New System.Drawing.Point(0, 170)
        Me.fg.Name = "fg"
        Me.fg.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fg.Size = New System.Drawing.Size(1008, 502)
        Me.fg.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("fg.Styles"))
        Me.fg.TabIndex = 49
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblInfo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 708)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 23)
        Me.StatusStrip1.TabIndex = 53
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslblInfo
        '
        Me.tsslblInfo.Name = "tsslblInfo"
        Me.tsslblInfo.Size = New System.Drawing.Size(993, 18)
        Me.tsslblInfo.Spring = True
        Me.tsslblInfo.Text = "ToolStripStatusLabel1"
        Me.tsslblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnFileBrowse)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtImportFile)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 80)
        Me.Panel1.TabIndex = 0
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
        Me.Panel4.Controls.Add(Me.cboEquipNo_Excel)
        Me.Panel4.Controls.Add(Me.lblDispPostName_MEister)
        Me.Panel4.Controls.Add(Me.cboDispPostName_Excel)
        Me.Panel4.Controls.Add(Me.cboDateOfReturn_Excel)
        Me.Panel4.Controls.Add(Me.lblDateOfRent_MEister)
        Me.Panel4.Controls.Add(Me.cboDateOfRent_Excel)
        Me.Panel4.Controls.Add(Me.lblDateOfReturnEx_MEister)
        Me.Panel4.Controls.Add(Me.cboDateOfReturnEx_Excel)
        Me.Panel4.Controls.Add(Me.lblDateOfReturn_MEister)
        Me.Panel4.Controls.Add(Me.cboRentPerson_Excel)
        Me.Panel4.Controls.Add(Me.cboReturnPerson_Excel)
        Me.Panel4.Controls.Add(Me.cboDiseaseName_Excel)
        Me.Panel4.Controls.Add(Me.lblRentPerson_MEister)
        Me.Panel4.Controls.Add(Me.lblReturnPerson_MEister)
        Me.Panel4.Controls.Add(Me.lblDiseaseName_MEister)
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
        'cboEquipNo_Excel
        '
        Me.cboEquipNo_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEquipNo_Excel.FormattingEnabled = True
        Me.cboEquipNo_Excel.Location = New System.Drawing.Point(8, 32)
        Me.cboEquipNo_Excel.Name = "cboEquipNo_Excel"
        Me.cboEquipNo_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboEquipNo_Excel.TabIndex = 12
        '
        'lblDispPostName_MEister
        '
        Me.lblDispPostName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDispPostName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDispPostName_MEister.ForeColor = System.Drawing.Color.Blue
        Me.lblDispPostName_MEister.Location = New System.Drawing.Point(136, 8)
        Me.lblDispPostName_MEister.Name = "lblDispPostName_MEister"
        Me.lblDispPostName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDispPostName_MEister.TabIndex = 13
        Me.lblDispPostName_MEister.Text = "貸出先部署名"
        Me.lblDispPostName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDispPostName_Excel
        '
        Me.cboDispPostName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDispPostName_Excel.FormattingEnabled = True
        Me.cboDispPostName_Excel.Location = New System.Drawing.Point(136, 32)
        Me.cboDispPostName_Excel.Name = "cboDispPostName_Excel"
        Me.cboDispPostName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDispPostName_Excel.TabIndex = 14
        '
        'cboDateOfReturn_Excel
        '
        Me.cboDateOfReturn_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateOfReturn_Excel.FormattingEnabled = True
        Me.cboDateOfReturn_Excel.Location = New System.Drawing.Point(520, 32)
        Me.cboDateOfReturn_Excel.Name = "cboDateOfReturn_Excel"
        Me.cboDateOfReturn_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDateOfReturn_Excel.TabIndex = 20
        '
        'lblDateOfRent_MEister
        '
        Me.lblDateOfRent_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateOfRent_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDateOfRent_MEister.ForeColor = System.Drawing.Color.Blue
        Me.lblDateOfRent_MEister.Location = New System.Drawing.Point(264, 8)
        Me.lblDateOfRent_MEister.Name = "lblDateOfRent_MEister"
        Me.lblDateOfRent_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDateOfRent_MEister.TabIndex = 15
        Me.lblDateOfRent_MEister.Text = "貸出開始日時"
        Me.lblDateOfRent_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDateOfRent_Excel
        '
        Me.cboDateOfRent_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateOfRent_Excel.FormattingEnabled = True
        Me.cboDateOfRent_Excel.Location = New System.Drawing.Point(264, 32)
        Me.cboDateOfRent_Excel.Name = "cboDateOfRent_Excel"
        Me.cboDateOfRent_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDateOfRent_Excel.TabIndex = 16
        '
        'lblDateOfReturnEx_MEister
        '
        Me.lblDateOfReturnEx_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateOfReturnEx_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDateOfReturnEx_MEister.Location = New System.Drawing.Point(392, 8)
        Me.lblDateOfReturnEx_MEister.Name = "lblDateOfReturnEx_MEister"
        Me.lblDateOfReturnEx_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDateOfReturnEx_MEister.TabIndex = 17
        Me.lblDateOfReturnEx_MEister.Text = "返却予定日"
        Me.lblDateOfReturnEx_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDateOfReturnEx_Excel
        '
        Me.cboDateOfReturnEx_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateOfReturnEx_Excel.FormattingEnabled = True
        Me.cboDateOfReturnEx_Excel.Location = New System.Drawing.Point(392, 32)
        Me.cboDateOfReturnEx_Excel.Name = "cboDateOfReturnEx_Excel"
        Me.cboDateOfReturnEx_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDateOfReturnEx_Excel.TabIndex = 18
        '
        'lblDateOfReturn_MEister
        '
        Me.lblDateOfReturn_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateOfReturn_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDateOfReturn_MEister.Location = New System.Drawing.Point(520, 8)
        Me.lblDateOfReturn_MEister.Name = "lblDateOfReturn_MEister"
        Me.lblDateOfReturn_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDateOfReturn_MEister.TabIndex = 19
        Me.lblDateOfReturn_MEister.Text = "返却日時"
        Me.lblDateOfReturn_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboRentPerson_Excel
        '
        Me.cboRentPerson_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRentPerson_Excel.FormattingEnabled = True
        Me.cboRentPerson_Excel.Location = New System.Drawing.Point(648, 32)
        Me.cboRentPerson_Excel.Name = "cboRentPerson_Excel"
        Me.cboRentPerson_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboRentPerson_Excel.TabIndex = 22
        '
        'cboReturnPerson_Excel
        '
        Me.cboReturnPerson_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReturnPerson_Excel.FormattingEnabled = True
        Me.cboReturnPerson_Excel.Location = New System.Drawing.Point(776, 32)
        Me.cboReturnPerson_Excel.Name = "cboReturnPerson_Excel"
        Me.cboReturnPerson_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboReturnPerson_Excel.TabIndex = 24
        '
        'cboDiseaseName_Excel
        '
        Me.cboDiseaseName_Excel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiseaseName_Excel.FormattingEnabled = True
        Me.cboDiseaseName_Excel.Location = New System.Drawing.Point(904, 32)
        Me.cboDiseaseName_Excel.Name = "cboDiseaseName_Excel"
        Me.cboDiseaseName_Excel.Size = New System.Drawing.Size(121, 20)
        Me.cboDiseaseName_Excel.TabIndex = 26
        '
        'lblRentPerson_MEister
        '
        Me.lblRentPerson_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblRentPerson_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRentPerson_MEister.ForeColor = System.Drawing.Color.Blue
        Me.lblRentPerson_MEister.Location = New System.Drawing.Point(648, 8)
        Me.lblRentPerson_MEister.Name = "lblRentPerson_MEister"
        Me.lblRentPerson_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblRentPerson_MEister.TabIndex = 21
        Me.lblRentPerson_MEister.Text = "貸出担当者名"
        Me.lblRentPerson_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReturnPerson_MEister
        '
        Me.lblReturnPerson_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblReturnPerson_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReturnPerson_MEister.Location = New System.Drawing.Point(776, 8)
        Me.lblReturnPerson_MEister.Name = "lblReturnPerson_MEister"
        Me.lblReturnPerson_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblReturnPerson_MEister.TabIndex = 23
        Me.lblReturnPerson_MEister.Text = "返却担当者名"
        Me.lblReturnPerson_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiseaseName_MEister
        '
        Me.lblDiseaseName_MEister.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiseaseName_MEister.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiseaseName_MEister.Location = New System.Drawing.Point(904, 8)
        Me.lblDiseaseName_MEister.Name = "lblDiseaseName_MEister"
        Me.lblDiseaseName_MEister.Size = New System.Drawing.Size(120, 16)
        Me.lblDiseaseName_MEister.TabIndex = 25
        Me.lblDiseaseName_MEister.Text = "感染症名"
        Me.lblDiseaseName_MEister.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(0, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(1025, 27)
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
        Me.Label7.Size = New System.Drawing.Size(1025, 28)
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
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "　　　　（２）対応する項目を選択してください。"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnNext)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 672)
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
        'FA1_FileSelect_TRentHistory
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
        Me.Name = "FA1_FileSelect_TRentHistory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "インポートするファイルの選択 (貸出履歴)"
        CType(Me.fg, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents cboDispPostName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblDispPostName_MEister As System.Windows.Forms.Label
    Friend WithEvents lblEquipNo_MEister As System.Windows.Forms.Label
    Friend WithEvents lblReturnPerson_MEister As System.Windows.Forms.Label
    Friend WithEvents lblRentPerson_MEister As System.Windows.Forms.Label
    Friend WithEvents lblDateOfReturnEx_MEister As System.Windows.Forms.Label
    Friend WithEvents lblDateOfRent_MEister As System.Windows.Forms.Label
    Friend WithEvents cboReturnPerson_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboRentPerson_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboDateOfReturnEx_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents cboDateOfRent_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateOfReturn_MEister As System.Windows.Forms.Label
    Friend WithEvents cboDateOfReturn_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblDiseaseName_MEister As System.Windows.Forms.Label
    Friend WithEvents cboDiseaseName_Excel As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Line1 As System.Windows.Forms.Label
End Class
