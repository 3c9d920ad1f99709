Partial Class frmTimeCard
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblIndicateDate = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.lstStaff = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.nudFuyou = New System.Windows.Forms.NumericUpDown
        Me.rdoTaxType2 = New System.Windows.Forms.RadioButton
        Me.rdoTaxType1 = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtRoudouDays = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtRoudouHours = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtKyuukeiHours = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtZangyou = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtHoldayUp = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtZoneUp = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBaseSaraly = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.pnlBaseJikyuu = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudBaseJikyuu = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblCardError = New System.Windows.Forms.Label
        Me.grdTimeZone = New PriveDex.ScrollDataGridView
        Me.lstSaraly = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnDelteOutClose = New System.Windows.Forms.Button
        Me.btnReGetTeate = New System.Windows.Forms.Button
        Me.txtTraffic = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtKoujoKazei = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtTeateKazei = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtTotalKoujo = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtTotalTeate = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.gridKoujo = New PriveDex.ScrollDataGridView
        Me.gridTeate = New PriveDex.ScrollDataGridView
        Me.Label27 = New System.Windows.Forms.Label
        Me.btnKakutei = New System.Windows.Forms.Button
        Me.grpTax = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtSyotokuZei = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtKazeitaisyou = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnReCalc = New System.Windows.Forms.Button
        Me.btnDeleteRecTime = New System.Windows.Forms.Button
        Me.btnAddRecTime = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblIndicateType = New System.Windows.Forms.Label
        Me.txtSousikyuu = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.dtpSaralyDay = New System.Windows.Forms.DateTimePicker
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtTotalSalaly = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtTotalMinus = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.grdTimeCard = New PriveDex.ScrollDataGridView
        Me.btnGetYotei = New System.Windows.Forms.Button
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudFuyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.pnlBaseJikyuu.SuspendLayout()
        CType(Me.nudBaseJikyuu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTimeZone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gridKoujo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTeate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTax.SuspendLayout()
        CType(Me.grdTimeCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIndicateDate
        '
        Me.lblIndicateDate.BackColor = System.Drawing.Color.White
        Me.lblIndicateDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndicateDate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIndicateDate.Location = New System.Drawing.Point(106, 103)
        Me.lblIndicateDate.Name = "lblIndicateDate"
        Me.lblIndicateDate.Size = New System.Drawing.Size(236, 20)
        Me.lblIndicateDate.TabIndex = 254
        Me.lblIndicateDate.Text = "2012年12月12日～2013年12月12日"
        Me.lblIndicateDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.Khaki
        Me.btnNext.Location = New System.Drawing.Point(348, 97)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 31)
        Me.btnNext.TabIndex = 253
        Me.btnNext.Text = "次の締め"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.Khaki
        Me.btnPre.Location = New System.Drawing.Point(12, 97)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 31)
        Me.btnPre.TabIndex = 252
        Me.btnPre.Text = "前の締め"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(12, 36)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 21)
        Me.cmbSection.TabIndex = 255
        '
        'lstStaff
        '
        Me.lstStaff.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstStaff.FormattingEnabled = True
        Me.lstStaff.ItemHeight = 16
        Me.lstStaff.Location = New System.Drawing.Point(139, 12)
        Me.lstStaff.Name = "lstStaff"
        Me.lstStaff.Size = New System.Drawing.Size(154, 84)
        Me.lstStaff.TabIndex = 256
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 660)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(437, 36)
        Me.Label1.TabIndex = 257
        Me.Label1.Text = "部門別マスタ設定で「外出・再入の際は前後で時間を丸める」のチェックを外している場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そ" & _
            "れぞれの実労が実際とは丸め部分で異なります。ここでは労働時間のおかしなものをチェック" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "するために表示して" & _
            "います。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 14)
        Me.Label2.TabIndex = 258
        Me.Label2.Text = "表示部署選択"
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.PeachPuff
        Me.btnPrint.Location = New System.Drawing.Point(736, 11)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(136, 35)
        Me.btnPrint.TabIndex = 259
        Me.btnPrint.Text = "印刷・CSV"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.nudFuyou)
        Me.GroupBox3.Controls.Add(Me.rdoTaxType2)
        Me.GroupBox3.Controls.Add(Me.rdoTaxType1)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(299, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(137, 75)
        Me.GroupBox3.TabIndex = 260
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "所得税申告"
        '
        'nudFuyou
        '
        Me.nudFuyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudFuyou.Location = New System.Drawing.Point(42, 40)
        Me.nudFuyou.Name = "nudFuyou"
        Me.nudFuyou.Size = New System.Drawing.Size(58, 21)
        Me.nudFuyou.TabIndex = 142
        Me.nudFuyou.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoTaxType2
        '
        Me.rdoTaxType2.AutoSize = True
        Me.rdoTaxType2.Location = New System.Drawing.Point(61, 16)
        Me.rdoTaxType2.Name = "rdoTaxType2"
        Me.rdoTaxType2.Size = New System.Drawing.Size(39, 18)
        Me.rdoTaxType2.TabIndex = 141
        Me.rdoTaxType2.Text = "甲"
        Me.rdoTaxType2.UseVisualStyleBackColor = True
        '
        'rdoTaxType1
        '
        Me.rdoTaxType1.AutoSize = True
        Me.rdoTaxType1.Checked = True
        Me.rdoTaxType1.Location = New System.Drawing.Point(16, 16)
        Me.rdoTaxType1.Name = "rdoTaxType1"
        Me.rdoTaxType1.Size = New System.Drawing.Size(39, 18)
        Me.rdoTaxType1.TabIndex = 140
        Me.rdoTaxType1.TabStop = True
        Me.rdoTaxType1.Text = "乙"
        Me.rdoTaxType1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(107, 42)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 17)
        Me.Label13.TabIndex = 144
        Me.Label13.Text = "人"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(6, 42)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 17)
        Me.Label11.TabIndex = 143
        Me.Label11.Text = "扶養"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtRoudouDays)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtRoudouHours)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtKyuukeiHours)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtZangyou)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtHoldayUp)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtZoneUp)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtBaseSaraly)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.pnlBaseJikyuu)
        Me.GroupBox1.Controls.Add(Me.lblCardError)
        Me.GroupBox1.Controls.Add(Me.grdTimeZone)
        Me.GroupBox1.Controls.Add(Me.lstSaraly)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(450, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(554, 310)
        Me.GroupBox1.TabIndex = 261
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "基本給与"
        '
        'txtRoudouDays
        '
        Me.txtRoudouDays.BackColor = System.Drawing.Color.OldLace
        Me.txtRoudouDays.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRoudouDays.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRoudouDays.Location = New System.Drawing.Point(6, 39)
        Me.txtRoudouDays.MaxLength = 8
        Me.txtRoudouDays.Name = "txtRoudouDays"
        Me.txtRoudouDays.ReadOnly = True
        Me.txtRoudouDays.Size = New System.Drawing.Size(100, 22)
        Me.txtRoudouDays.TabIndex = 477
        Me.txtRoudouDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.MistyRose
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(6, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 22)
        Me.Label15.TabIndex = 476
        Me.Label15.Text = "総労働日数"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtRoudouHours
        '
        Me.txtRoudouHours.BackColor = System.Drawing.Color.OldLace
        Me.txtRoudouHours.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRoudouHours.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRoudouHours.Location = New System.Drawing.Point(126, 226)
        Me.txtRoudouHours.MaxLength = 8
        Me.txtRoudouHours.Name = "txtRoudouHours"
        Me.txtRoudouHours.ReadOnly = True
        Me.txtRoudouHours.Size = New System.Drawing.Size(100, 22)
        Me.txtRoudouHours.TabIndex = 475
        Me.txtRoudouHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.MistyRose
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 226)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 22)
        Me.Label14.TabIndex = 474
        Me.Label14.Text = "総労働時間"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKyuukeiHours
        '
        Me.txtKyuukeiHours.BackColor = System.Drawing.Color.OldLace
        Me.txtKyuukeiHours.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKyuukeiHours.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKyuukeiHours.Location = New System.Drawing.Point(448, 227)
        Me.txtKyuukeiHours.MaxLength = 8
        Me.txtKyuukeiHours.Name = "txtKyuukeiHours"
        Me.txtKyuukeiHours.ReadOnly = True
        Me.txtKyuukeiHours.Size = New System.Drawing.Size(100, 22)
        Me.txtKyuukeiHours.TabIndex = 473
        Me.txtKyuukeiHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.MistyRose
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(328, 227)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 22)
        Me.Label12.TabIndex = 472
        Me.Label12.Text = "自動差引休憩"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZangyou
        '
        Me.txtZangyou.BackColor = System.Drawing.Color.White
        Me.txtZangyou.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZangyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZangyou.Location = New System.Drawing.Point(96, 276)
        Me.txtZangyou.MaxLength = 8
        Me.txtZangyou.Name = "txtZangyou"
        Me.txtZangyou.Size = New System.Drawing.Size(70, 21)
        Me.txtZangyou.TabIndex = 471
        Me.txtZangyou.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 276)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 22)
        Me.Label10.TabIndex = 470
        Me.Label10.Text = "残業手当"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHoldayUp
        '
        Me.txtHoldayUp.BackColor = System.Drawing.Color.White
        Me.txtHoldayUp.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtHoldayUp.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHoldayUp.Location = New System.Drawing.Point(418, 254)
        Me.txtHoldayUp.MaxLength = 8
        Me.txtHoldayUp.Name = "txtHoldayUp"
        Me.txtHoldayUp.Size = New System.Drawing.Size(70, 21)
        Me.txtHoldayUp.TabIndex = 469
        Me.txtHoldayUp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(328, 254)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 22)
        Me.Label9.TabIndex = 468
        Me.Label9.Text = "土日割増"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZoneUp
        '
        Me.txtZoneUp.BackColor = System.Drawing.Color.White
        Me.txtZoneUp.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtZoneUp.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtZoneUp.Location = New System.Drawing.Point(257, 254)
        Me.txtZoneUp.MaxLength = 8
        Me.txtZoneUp.Name = "txtZoneUp"
        Me.txtZoneUp.Size = New System.Drawing.Size(70, 21)
        Me.txtZoneUp.TabIndex = 467
        Me.txtZoneUp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(167, 254)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 22)
        Me.Label8.TabIndex = 466
        Me.Label8.Text = "時間帯割増"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBaseSaraly
        '
        Me.txtBaseSaraly.BackColor = System.Drawing.Color.White
        Me.txtBaseSaraly.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBaseSaraly.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBaseSaraly.Location = New System.Drawing.Point(96, 254)
        Me.txtBaseSaraly.MaxLength = 8
        Me.txtBaseSaraly.Name = "txtBaseSaraly"
        Me.txtBaseSaraly.Size = New System.Drawing.Size(70, 21)
        Me.txtBaseSaraly.TabIndex = 465
        Me.txtBaseSaraly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 254)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 22)
        Me.Label7.TabIndex = 464
        Me.Label7.Text = "基本給"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlBaseJikyuu
        '
        Me.pnlBaseJikyuu.Controls.Add(Me.Label6)
        Me.pnlBaseJikyuu.Controls.Add(Me.Label5)
        Me.pnlBaseJikyuu.Controls.Add(Me.nudBaseJikyuu)
        Me.pnlBaseJikyuu.Controls.Add(Me.Label4)
        Me.pnlBaseJikyuu.Location = New System.Drawing.Point(367, 18)
        Me.pnlBaseJikyuu.Name = "pnlBaseJikyuu"
        Me.pnlBaseJikyuu.Size = New System.Drawing.Size(181, 67)
        Me.pnlBaseJikyuu.TabIndex = 463
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(196, 14)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "手当てを計算する基準となる時給"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(129, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 14)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "円"
        '
        'nudBaseJikyuu
        '
        Me.nudBaseJikyuu.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudBaseJikyuu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudBaseJikyuu.Location = New System.Drawing.Point(27, 21)
        Me.nudBaseJikyuu.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudBaseJikyuu.Name = "nudBaseJikyuu"
        Me.nudBaseJikyuu.Size = New System.Drawing.Size(95, 22)
        Me.nudBaseJikyuu.TabIndex = 1
        Me.nudBaseJikyuu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.nudBaseJikyuu, "日給または月給の場合に夜間や休日の割増の基準となる時給を設定してください。")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 14)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "手当て基準時給"
        '
        'lblCardError
        '
        Me.lblCardError.AutoSize = True
        Me.lblCardError.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCardError.ForeColor = System.Drawing.Color.Red
        Me.lblCardError.Location = New System.Drawing.Point(127, 88)
        Me.lblCardError.Name = "lblCardError"
        Me.lblCardError.Size = New System.Drawing.Size(350, 16)
        Me.lblCardError.TabIndex = 462
        Me.lblCardError.Text = "タイムカードに不揃いのデータがあります。ご確認ください"
        Me.lblCardError.Visible = False
        '
        'grdTimeZone
        '
        Me.grdTimeZone.AllowUserToAddRows = False
        Me.grdTimeZone.AllowUserToDeleteRows = False
        Me.grdTimeZone.AllowUserToOrderColumns = True
        Me.grdTimeZone.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.grdTimeZone.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdTimeZone.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeZone.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.grdTimeZone.Location = New System.Drawing.Point(6, 108)
        Me.grdTimeZone.Name = "grdTimeZone"
        Me.grdTimeZone.RowHeadersVisible = False
        Me.grdTimeZone.RowTemplate.Height = 21
        Me.grdTimeZone.Size = New System.Drawing.Size(542, 113)
        Me.grdTimeZone.TabIndex = 461
        '
        'lstSaraly
        '
        Me.lstSaraly.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstSaraly.FormattingEnabled = True
        Me.lstSaraly.Location = New System.Drawing.Point(112, 18)
        Me.lstSaraly.Name = "lstSaraly"
        Me.lstSaraly.Size = New System.Drawing.Size(249, 69)
        Me.lstSaraly.TabIndex = 460
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 14)
        Me.Label3.TabIndex = 459
        Me.Label3.Text = "時間帯別集計"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnDelteOutClose)
        Me.GroupBox2.Controls.Add(Me.btnReGetTeate)
        Me.GroupBox2.Controls.Add(Me.txtTraffic)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.txtKoujoKazei)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.txtTeateKazei)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txtTotalKoujo)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtTotalTeate)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.gridKoujo)
        Me.GroupBox2.Controls.Add(Me.gridTeate)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Location = New System.Drawing.Point(450, 388)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(554, 164)
        Me.GroupBox2.TabIndex = 262
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "手当て・控除"
        '
        'btnDelteOutClose
        '
        Me.btnDelteOutClose.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelteOutClose.Location = New System.Drawing.Point(172, 134)
        Me.btnDelteOutClose.Name = "btnDelteOutClose"
        Me.btnDelteOutClose.Size = New System.Drawing.Size(117, 23)
        Me.btnDelteOutClose.TabIndex = 489
        Me.btnDelteOutClose.Text = "余分な締めデータ削除"
        Me.btnDelteOutClose.UseVisualStyleBackColor = True
        '
        'btnReGetTeate
        '
        Me.btnReGetTeate.BackColor = System.Drawing.Color.LightCoral
        Me.btnReGetTeate.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReGetTeate.Location = New System.Drawing.Point(330, 9)
        Me.btnReGetTeate.Name = "btnReGetTeate"
        Me.btnReGetTeate.Size = New System.Drawing.Size(176, 19)
        Me.btnReGetTeate.TabIndex = 488
        Me.btnReGetTeate.Text = "マスタから再取得"
        Me.btnReGetTeate.UseVisualStyleBackColor = False
        '
        'txtTraffic
        '
        Me.txtTraffic.BackColor = System.Drawing.Color.OldLace
        Me.txtTraffic.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTraffic.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTraffic.Location = New System.Drawing.Point(219, 111)
        Me.txtTraffic.MaxLength = 8
        Me.txtTraffic.Name = "txtTraffic"
        Me.txtTraffic.ReadOnly = True
        Me.txtTraffic.Size = New System.Drawing.Size(70, 21)
        Me.txtTraffic.TabIndex = 487
        Me.txtTraffic.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(149, 111)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 22)
        Me.Label25.TabIndex = 486
        Me.Label25.Text = "うち交通費"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKoujoKazei
        '
        Me.txtKoujoKazei.BackColor = System.Drawing.Color.OldLace
        Me.txtKoujoKazei.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKoujoKazei.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKoujoKazei.Location = New System.Drawing.Point(436, 134)
        Me.txtKoujoKazei.MaxLength = 8
        Me.txtKoujoKazei.Name = "txtKoujoKazei"
        Me.txtKoujoKazei.ReadOnly = True
        Me.txtKoujoKazei.Size = New System.Drawing.Size(100, 21)
        Me.txtKoujoKazei.TabIndex = 485
        Me.txtKoujoKazei.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(316, 134)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 22)
        Me.Label22.TabIndex = 484
        Me.Label22.Text = "うち課税控除対象"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTeateKazei
        '
        Me.txtTeateKazei.BackColor = System.Drawing.Color.OldLace
        Me.txtTeateKazei.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTeateKazei.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTeateKazei.Location = New System.Drawing.Point(96, 135)
        Me.txtTeateKazei.MaxLength = 8
        Me.txtTeateKazei.Name = "txtTeateKazei"
        Me.txtTeateKazei.ReadOnly = True
        Me.txtTeateKazei.Size = New System.Drawing.Size(70, 21)
        Me.txtTeateKazei.TabIndex = 483
        Me.txtTeateKazei.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(6, 135)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 22)
        Me.Label21.TabIndex = 482
        Me.Label21.Text = "うち課税対象"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalKoujo
        '
        Me.txtTotalKoujo.BackColor = System.Drawing.Color.OldLace
        Me.txtTotalKoujo.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTotalKoujo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTotalKoujo.Location = New System.Drawing.Point(436, 111)
        Me.txtTotalKoujo.MaxLength = 8
        Me.txtTotalKoujo.Name = "txtTotalKoujo"
        Me.txtTotalKoujo.ReadOnly = True
        Me.txtTotalKoujo.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalKoujo.TabIndex = 481
        Me.txtTotalKoujo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(316, 111)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 22)
        Me.Label17.TabIndex = 480
        Me.Label17.Text = "所得税を除く控除合計"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalTeate
        '
        Me.txtTotalTeate.BackColor = System.Drawing.Color.OldLace
        Me.txtTotalTeate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTotalTeate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTotalTeate.Location = New System.Drawing.Point(76, 111)
        Me.txtTotalTeate.MaxLength = 8
        Me.txtTotalTeate.Name = "txtTotalTeate"
        Me.txtTotalTeate.ReadOnly = True
        Me.txtTotalTeate.Size = New System.Drawing.Size(70, 21)
        Me.txtTotalTeate.TabIndex = 479
        Me.txtTotalTeate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(6, 111)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 22)
        Me.Label16.TabIndex = 478
        Me.Label16.Text = "手当て合計"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gridKoujo
        '
        Me.gridKoujo.AllowUserToAddRows = False
        Me.gridKoujo.AllowUserToDeleteRows = False
        Me.gridKoujo.AllowUserToOrderColumns = True
        Me.gridKoujo.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Azure
        Me.gridKoujo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gridKoujo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKoujo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridKoujo.Location = New System.Drawing.Point(316, 29)
        Me.gridKoujo.Name = "gridKoujo"
        Me.gridKoujo.RowHeadersVisible = False
        Me.gridKoujo.RowTemplate.Height = 21
        Me.gridKoujo.Size = New System.Drawing.Size(220, 78)
        Me.gridKoujo.TabIndex = 460
        '
        'gridTeate
        '
        Me.gridTeate.AllowUserToAddRows = False
        Me.gridTeate.AllowUserToDeleteRows = False
        Me.gridTeate.AllowUserToOrderColumns = True
        Me.gridTeate.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Azure
        Me.gridTeate.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.gridTeate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTeate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridTeate.Location = New System.Drawing.Point(6, 29)
        Me.gridTeate.Name = "gridTeate"
        Me.gridTeate.RowHeadersVisible = False
        Me.gridTeate.RowTemplate.Height = 21
        Me.gridTeate.Size = New System.Drawing.Size(281, 78)
        Me.gridTeate.TabIndex = 459
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(8, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(297, 11)
        Me.Label27.TabIndex = 486
        Me.Label27.Text = "表内の交通費は、時給・日給の場合には日額が表示されています。"
        '
        'btnKakutei
        '
        Me.btnKakutei.BackColor = System.Drawing.Color.LightCoral
        Me.btnKakutei.Location = New System.Drawing.Point(869, 661)
        Me.btnKakutei.Name = "btnKakutei"
        Me.btnKakutei.Size = New System.Drawing.Size(135, 37)
        Me.btnKakutei.TabIndex = 263
        Me.btnKakutei.Text = "給与の確定"
        Me.btnKakutei.UseVisualStyleBackColor = False
        '
        'grpTax
        '
        Me.grpTax.Controls.Add(Me.Label24)
        Me.grpTax.Controls.Add(Me.Label23)
        Me.grpTax.Controls.Add(Me.txtSyotokuZei)
        Me.grpTax.Controls.Add(Me.Label19)
        Me.grpTax.Controls.Add(Me.txtKazeitaisyou)
        Me.grpTax.Controls.Add(Me.Label18)
        Me.grpTax.Location = New System.Drawing.Point(450, 556)
        Me.grpTax.Name = "grpTax"
        Me.grpTax.Size = New System.Drawing.Size(553, 72)
        Me.grpTax.TabIndex = 264
        Me.grpTax.TabStop = False
        Me.grpTax.Text = "所得税"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(6, 54)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(335, 11)
        Me.Label24.TabIndex = 485
        Me.Label24.Text = "交通費は一か月の合計額が10万円を超える部分については課税となります。"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 41)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(530, 11)
        Me.Label23.TabIndex = 484
        Me.Label23.Text = "給料の締めが2回以上ある場合、所得税は1回だけ計算されますが、課税対象額は他の締めの基本給や手当を含みます。"
        '
        'txtSyotokuZei
        '
        Me.txtSyotokuZei.BackColor = System.Drawing.Color.White
        Me.txtSyotokuZei.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSyotokuZei.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSyotokuZei.Location = New System.Drawing.Point(406, 16)
        Me.txtSyotokuZei.MaxLength = 8
        Me.txtSyotokuZei.Name = "txtSyotokuZei"
        Me.txtSyotokuZei.Size = New System.Drawing.Size(100, 22)
        Me.txtSyotokuZei.TabIndex = 483
        Me.txtSyotokuZei.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(286, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 22)
        Me.Label19.TabIndex = 482
        Me.Label19.Text = "所得税"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKazeitaisyou
        '
        Me.txtKazeitaisyou.BackColor = System.Drawing.Color.OldLace
        Me.txtKazeitaisyou.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKazeitaisyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKazeitaisyou.Location = New System.Drawing.Point(126, 16)
        Me.txtKazeitaisyou.MaxLength = 8
        Me.txtKazeitaisyou.Name = "txtKazeitaisyou"
        Me.txtKazeitaisyou.ReadOnly = True
        Me.txtKazeitaisyou.Size = New System.Drawing.Size(100, 22)
        Me.txtKazeitaisyou.TabIndex = 481
        Me.txtKazeitaisyou.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 22)
        Me.Label18.TabIndex = 480
        Me.Label18.Text = "課税対象額"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnReCalc
        '
        Me.btnReCalc.BackColor = System.Drawing.Color.PeachPuff
        Me.btnReCalc.Location = New System.Drawing.Point(475, 11)
        Me.btnReCalc.Name = "btnReCalc"
        Me.btnReCalc.Size = New System.Drawing.Size(136, 35)
        Me.btnReCalc.TabIndex = 265
        Me.btnReCalc.Text = "再計算"
        Me.btnReCalc.UseVisualStyleBackColor = False
        '
        'btnDeleteRecTime
        '
        Me.btnDeleteRecTime.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDeleteRecTime.Location = New System.Drawing.Point(287, 623)
        Me.btnDeleteRecTime.Name = "btnDeleteRecTime"
        Me.btnDeleteRecTime.Size = New System.Drawing.Size(149, 28)
        Me.btnDeleteRecTime.TabIndex = 266
        Me.btnDeleteRecTime.Text = "選択した打刻の削除"
        Me.btnDeleteRecTime.UseVisualStyleBackColor = False
        '
        'btnAddRecTime
        '
        Me.btnAddRecTime.BackColor = System.Drawing.Color.CadetBlue
        Me.btnAddRecTime.Location = New System.Drawing.Point(132, 623)
        Me.btnAddRecTime.Name = "btnAddRecTime"
        Me.btnAddRecTime.Size = New System.Drawing.Size(149, 28)
        Me.btnAddRecTime.TabIndex = 267
        Me.btnAddRecTime.Text = "打刻の追加"
        Me.btnAddRecTime.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(929, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 251
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblIndicateType
        '
        Me.lblIndicateType.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.lblIndicateType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndicateType.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIndicateType.Location = New System.Drawing.Point(450, 50)
        Me.lblIndicateType.Name = "lblIndicateType"
        Me.lblIndicateType.Size = New System.Drawing.Size(554, 22)
        Me.lblIndicateType.TabIndex = 474
        Me.lblIndicateType.Text = "タイムカードから計算したデータを表示しています。"
        Me.lblIndicateType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSousikyuu
        '
        Me.txtSousikyuu.BackColor = System.Drawing.Color.OldLace
        Me.txtSousikyuu.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSousikyuu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSousikyuu.Location = New System.Drawing.Point(580, 668)
        Me.txtSousikyuu.MaxLength = 8
        Me.txtSousikyuu.Name = "txtSousikyuu"
        Me.txtSousikyuu.ReadOnly = True
        Me.txtSousikyuu.Size = New System.Drawing.Size(100, 22)
        Me.txtSousikyuu.TabIndex = 483
        Me.txtSousikyuu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(460, 668)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 22)
        Me.Label20.TabIndex = 482
        Me.Label20.Text = "差引支給額"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dtpSaralyDay
        '
        Me.dtpSaralyDay.Location = New System.Drawing.Point(708, 677)
        Me.dtpSaralyDay.Name = "dtpSaralyDay"
        Me.dtpSaralyDay.Size = New System.Drawing.Size(120, 21)
        Me.dtpSaralyDay.TabIndex = 484
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(708, 661)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(49, 14)
        Me.Label26.TabIndex = 485
        Me.Label26.Text = "給料日"
        '
        'txtTotalSalaly
        '
        Me.txtTotalSalaly.BackColor = System.Drawing.Color.OldLace
        Me.txtTotalSalaly.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTotalSalaly.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTotalSalaly.Location = New System.Drawing.Point(546, 631)
        Me.txtTotalSalaly.MaxLength = 8
        Me.txtTotalSalaly.Name = "txtTotalSalaly"
        Me.txtTotalSalaly.ReadOnly = True
        Me.txtTotalSalaly.Size = New System.Drawing.Size(161, 22)
        Me.txtTotalSalaly.TabIndex = 479
        Me.txtTotalSalaly.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.MistyRose
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(456, 631)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(90, 22)
        Me.Label28.TabIndex = 478
        Me.Label28.Text = "支給合計"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalMinus
        '
        Me.txtTotalMinus.BackColor = System.Drawing.Color.OldLace
        Me.txtTotalMinus.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTotalMinus.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTotalMinus.Location = New System.Drawing.Point(803, 631)
        Me.txtTotalMinus.MaxLength = 8
        Me.txtTotalMinus.Name = "txtTotalMinus"
        Me.txtTotalMinus.ReadOnly = True
        Me.txtTotalMinus.Size = New System.Drawing.Size(161, 22)
        Me.txtTotalMinus.TabIndex = 487
        Me.txtTotalMinus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.MistyRose
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(713, 631)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 22)
        Me.Label29.TabIndex = 486
        Me.Label29.Text = "控除合計"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grdTimeCard
        '
        Me.grdTimeCard.AllowUserToAddRows = False
        Me.grdTimeCard.AllowUserToDeleteRows = False
        Me.grdTimeCard.AllowUserToOrderColumns = True
        Me.grdTimeCard.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Azure
        Me.grdTimeCard.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.grdTimeCard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeCard.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdTimeCard.Location = New System.Drawing.Point(12, 130)
        Me.grdTimeCard.Name = "grdTimeCard"
        Me.grdTimeCard.RowHeadersVisible = False
        Me.grdTimeCard.RowTemplate.Height = 21
        Me.grdTimeCard.Size = New System.Drawing.Size(424, 489)
        Me.grdTimeCard.TabIndex = 457
        '
        'btnGetYotei
        '
        Me.btnGetYotei.BackColor = System.Drawing.Color.Gold
        Me.btnGetYotei.Location = New System.Drawing.Point(12, 623)
        Me.btnGetYotei.Name = "btnGetYotei"
        Me.btnGetYotei.Size = New System.Drawing.Size(92, 28)
        Me.btnGetYotei.TabIndex = 488
        Me.btnGetYotei.Text = "予定取込み"
        Me.btnGetYotei.UseVisualStyleBackColor = False
        '
        'frmTimeCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(1016, 706)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnGetYotei)
        Me.Controls.Add(Me.txtTotalMinus)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtTotalSalaly)
        Me.Controls.Add(Me.dtpSaralyDay)
        Me.Controls.Add(Me.txtSousikyuu)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lblIndicateType)
        Me.Controls.Add(Me.grdTimeCard)
        Me.Controls.Add(Me.btnAddRecTime)
        Me.Controls.Add(Me.btnDeleteRecTime)
        Me.Controls.Add(Me.btnReCalc)
        Me.Controls.Add(Me.grpTax)
        Me.Controls.Add(Me.btnKakutei)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.lstStaff)
        Me.Controls.Add(Me.lblIndicateDate)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label26)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTimeCard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タイムカード管理"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudFuyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlBaseJikyuu.ResumeLayout(False)
        Me.pnlBaseJikyuu.PerformLayout()
        CType(Me.nudBaseJikyuu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTimeZone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.gridKoujo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTeate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTax.ResumeLayout(False)
        Me.grpTax.PerformLayout()
        CType(Me.grdTimeCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
