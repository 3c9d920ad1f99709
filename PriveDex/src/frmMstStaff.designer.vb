Partial Class frmMstStaff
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAddStaff = New System.Windows.Forms.Button
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.csvOutPut = New System.Windows.Forms.Button
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.btnDGEdit = New System.Windows.Forms.Button
        Me.DataGridView1 = New PriveDex.ScrollDataGridView
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label52 = New System.Windows.Forms.Label
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.chkNotIndicate = New System.Windows.Forms.CheckBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.gridKoujo = New PriveDex.ScrollDataGridView
        Me.gridTeate = New PriveDex.ScrollDataGridView
        Me.gridSalary = New PriveDex.ScrollDataGridView
        Me.btnDeleteSalary = New System.Windows.Forms.Button
        Me.btnAddSalary = New System.Windows.Forms.Button
        Me.lblSalaryType = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmbSaturday = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmbFriday = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmbThursday = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmbWednesday = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmbTuesday = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmbMonday = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbSunday = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.nudFuyou = New System.Windows.Forms.NumericUpDown
        Me.rdoTaxType2 = New System.Windows.Forms.RadioButton
        Me.rdoTaxType1 = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmbClassify = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pnlBaseJikyuu = New System.Windows.Forms.Panel
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.nudBaseJikyuu = New System.Windows.Forms.NumericUpDown
        Me.Label50 = New System.Windows.Forms.Label
        Me.rdoSalaryType3 = New System.Windows.Forms.RadioButton
        Me.rdoSalaryType2 = New System.Windows.Forms.RadioButton
        Me.rdoSalaryType1 = New System.Windows.Forms.RadioButton
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.grpStaffHolyday = New System.Windows.Forms.GroupBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.chkUpNormal = New System.Windows.Forms.CheckBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.gridHolyday = New PriveDex.ScrollDataGridView
        Me.tabHolydayPat = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.grpStaffTimeZone = New System.Windows.Forms.GroupBox
        Me.btnDeleteTimeZone = New System.Windows.Forms.Button
        Me.btnAddTimeZone = New System.Windows.Forms.Button
        Me.gridTimeZone = New PriveDex.ScrollDataGridView
        Me.chkUseStaffTimeZone = New System.Windows.Forms.CheckBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.rdoSex2 = New System.Windows.Forms.RadioButton
        Me.rdoSex1 = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.txtKeiro = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtStation = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.cmbTuukinType = New System.Windows.Forms.ComboBox
        Me.nudSyoyouMinute = New System.Windows.Forms.NumericUpDown
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.nudSyoyouHour = New System.Windows.Forms.NumericUpDown
        Me.Label36 = New System.Windows.Forms.Label
        Me.cmbEto = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.dtpInDate = New System.Windows.Forms.DateTimePicker
        Me.txtTel = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtBuilding = New System.Windows.Forms.TextBox
        Me.dtpBirthDay = New System.Windows.Forms.DateTimePicker
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtMobile = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPost = New System.Windows.Forms.TextBox
        Me.txtPref = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.btnPost = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBikou = New System.Windows.Forms.TextBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Label39 = New System.Windows.Forms.Label
        Me.txtTellBikou = New System.Windows.Forms.TextBox
        Me.txtTellTel = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtTellBuilding = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtTellAddress = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtTellCity = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtTelPost = New System.Windows.Forms.TextBox
        Me.txtTellPref = New System.Windows.Forms.TextBox
        Me.btnTellPost = New System.Windows.Forms.Button
        Me.Label34 = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.btnButtom = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.txtKana = New System.Windows.Forms.TextBox
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnDeleteStaff = New System.Windows.Forms.Button
        Me.lstStaff = New System.Windows.Forms.ListBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label51 = New System.Windows.Forms.Label
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.gridKoujo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTeate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSalary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudFuyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.pnlBaseJikyuu.SuspendLayout()
        CType(Me.nudBaseJikyuu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.grpStaffHolyday.SuspendLayout()
        CType(Me.gridHolyday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHolydayPat.SuspendLayout()
        Me.grpStaffTimeZone.SuspendLayout()
        CType(Me.gridTimeZone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.nudSyoyouMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSyoyouHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(79, 2)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 23)
        Me.cmbSection.TabIndex = 453
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(-48, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(114, 12)
        Me.Label18.TabIndex = 139
        Me.Label18.Text = "部署"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(929, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 454
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnAddStaff
        '
        Me.btnAddStaff.BackColor = System.Drawing.Color.CadetBlue
        Me.btnAddStaff.Location = New System.Drawing.Point(226, 2)
        Me.btnAddStaff.Name = "btnAddStaff"
        Me.btnAddStaff.Size = New System.Drawing.Size(152, 44)
        Me.btnAddStaff.TabIndex = 294
        Me.btnAddStaff.Text = "新規追加"
        Me.btnAddStaff.UseVisualStyleBackColor = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NumericUpDown1.Location = New System.Drawing.Point(152, 13)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(58, 19)
        Me.NumericUpDown1.TabIndex = 142
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(61, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(35, 16)
        Me.RadioButton1.TabIndex = 141
        Me.RadioButton1.Text = "甲"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(16, 16)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(35, 16)
        Me.RadioButton2.TabIndex = 140
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "乙"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.Location = New System.Drawing.Point(217, 15)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(31, 17)
        Me.Label42.TabIndex = 144
        Me.Label42.Text = "人"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label45.Location = New System.Drawing.Point(116, 15)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(31, 17)
        Me.Label45.TabIndex = 143
        Me.Label45.Text = "扶養"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Moccasin
        Me.TabPage2.Controls.Add(Me.csvOutPut)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.Label28)
        Me.TabPage2.Controls.Add(Me.btnDGEdit)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(984, 614)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "一覧形式"
        '
        'csvOutPut
        '
        Me.csvOutPut.BackColor = System.Drawing.Color.SeaShell
        Me.csvOutPut.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.csvOutPut.Location = New System.Drawing.Point(14, 566)
        Me.csvOutPut.Name = "csvOutPut"
        Me.csvOutPut.Size = New System.Drawing.Size(120, 45)
        Me.csvOutPut.TabIndex = 238
        Me.csvOutPut.Text = "CSV書き出し"
        Me.csvOutPut.UseVisualStyleBackColor = False
        Me.csvOutPut.Visible = False
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.Red
        Me.Label25.Location = New System.Drawing.Point(408, 17)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(479, 30)
        Me.Label25.TabIndex = 236
        Me.Label25.Text = "一覧形式で編集すると、編集するだけで更新されます。()内の数字は最大文字数です。それ以上の文字は自動で切り捨てられます。"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label28.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(140, 17)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(262, 25)
        Me.Label28.TabIndex = 235
        Me.Label28.Text = "編集＆更新できません"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDGEdit
        '
        Me.btnDGEdit.BackColor = System.Drawing.Color.SeaShell
        Me.btnDGEdit.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDGEdit.Location = New System.Drawing.Point(14, 9)
        Me.btnDGEdit.Name = "btnDGEdit"
        Me.btnDGEdit.Size = New System.Drawing.Size(120, 45)
        Me.btnDGEdit.TabIndex = 234
        Me.btnDGEdit.Text = "編集＆更新"
        Me.btnDGEdit.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(14, 60)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(954, 499)
        Me.DataGridView1.TabIndex = 237
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Linen
        Me.TabPage1.Controls.Add(Me.Label52)
        Me.TabPage1.Controls.Add(Me.txtPass)
        Me.TabPage1.Controls.Add(Me.Label46)
        Me.TabPage1.Controls.Add(Me.chkNotIndicate)
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Controls.Add(Me.btnUpdate)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.txtKana)
        Me.TabPage1.Controls.Add(Me.txtCode)
        Me.TabPage1.Controls.Add(Me.txtName)
        Me.TabPage1.Controls.Add(Me.btnDeleteStaff)
        Me.TabPage1.Controls.Add(Me.lstStaff)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label47)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(984, 614)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "単票形式"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(704, 71)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(278, 20)
        Me.Label52.TabIndex = 456
        '
        'txtPass
        '
        Me.txtPass.BackColor = System.Drawing.Color.White
        Me.txtPass.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPass.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPass.Location = New System.Drawing.Point(562, 40)
        Me.txtPass.MaxLength = 10
        Me.txtPass.Name = "txtPass"
        Me.txtPass.Size = New System.Drawing.Size(166, 19)
        Me.txtPass.TabIndex = 6
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.Location = New System.Drawing.Point(471, 41)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(86, 17)
        Me.Label46.TabIndex = 113
        Me.Label46.Text = "パスワード(10)"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkNotIndicate
        '
        Me.chkNotIndicate.AutoSize = True
        Me.chkNotIndicate.Location = New System.Drawing.Point(759, 15)
        Me.chkNotIndicate.Name = "chkNotIndicate"
        Me.chkNotIndicate.Size = New System.Drawing.Size(68, 18)
        Me.chkNotIndicate.TabIndex = 7
        Me.chkNotIndicate.Text = "非表示"
        Me.chkNotIndicate.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Location = New System.Drawing.Point(275, 71)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(713, 526)
        Me.TabControl2.TabIndex = 8
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FloralWhite
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.cmbClassify)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(705, 499)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "給料・勤務等基本設定"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label44)
        Me.GroupBox6.Controls.Add(Me.Label43)
        Me.GroupBox6.Controls.Add(Me.gridKoujo)
        Me.GroupBox6.Controls.Add(Me.gridTeate)
        Me.GroupBox6.Controls.Add(Me.gridSalary)
        Me.GroupBox6.Controls.Add(Me.btnDeleteSalary)
        Me.GroupBox6.Controls.Add(Me.btnAddSalary)
        Me.GroupBox6.Controls.Add(Me.lblSalaryType)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 107)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(691, 264)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "給料・手当・控除(この部分は更新ボタンをクリックしなくても更新されます) "
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.White
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label44.Location = New System.Drawing.Point(465, 32)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(90, 18)
        Me.Label44.TabIndex = 460
        Me.Label44.Text = "控除"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.White
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label43.Location = New System.Drawing.Point(237, 32)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(90, 18)
        Me.Label43.TabIndex = 459
        Me.Label43.Text = "手当"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gridKoujo
        '
        Me.gridKoujo.AllowUserToAddRows = False
        Me.gridKoujo.AllowUserToDeleteRows = False
        Me.gridKoujo.AllowUserToOrderColumns = True
        Me.gridKoujo.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.gridKoujo.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gridKoujo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridKoujo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridKoujo.Location = New System.Drawing.Point(465, 59)
        Me.gridKoujo.Name = "gridKoujo"
        Me.gridKoujo.RowHeadersVisible = False
        Me.gridKoujo.RowTemplate.Height = 21
        Me.gridKoujo.Size = New System.Drawing.Size(220, 154)
        Me.gridKoujo.TabIndex = 458
        '
        'gridTeate
        '
        Me.gridTeate.AllowUserToAddRows = False
        Me.gridTeate.AllowUserToDeleteRows = False
        Me.gridTeate.AllowUserToOrderColumns = True
        Me.gridTeate.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Azure
        Me.gridTeate.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gridTeate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTeate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridTeate.Location = New System.Drawing.Point(237, 59)
        Me.gridTeate.Name = "gridTeate"
        Me.gridTeate.RowHeadersVisible = False
        Me.gridTeate.RowTemplate.Height = 21
        Me.gridTeate.Size = New System.Drawing.Size(220, 154)
        Me.gridTeate.TabIndex = 457
        '
        'gridSalary
        '
        Me.gridSalary.AllowUserToAddRows = False
        Me.gridSalary.AllowUserToDeleteRows = False
        Me.gridSalary.AllowUserToOrderColumns = True
        Me.gridSalary.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Azure
        Me.gridSalary.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.gridSalary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridSalary.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridSalary.Location = New System.Drawing.Point(9, 59)
        Me.gridSalary.Name = "gridSalary"
        Me.gridSalary.RowHeadersVisible = False
        Me.gridSalary.RowTemplate.Height = 21
        Me.gridSalary.Size = New System.Drawing.Size(220, 154)
        Me.gridSalary.TabIndex = 456
        '
        'btnDeleteSalary
        '
        Me.btnDeleteSalary.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDeleteSalary.Enabled = False
        Me.btnDeleteSalary.Location = New System.Drawing.Point(126, 220)
        Me.btnDeleteSalary.Name = "btnDeleteSalary"
        Me.btnDeleteSalary.Size = New System.Drawing.Size(76, 29)
        Me.btnDeleteSalary.TabIndex = 294
        Me.btnDeleteSalary.Text = "削除"
        Me.btnDeleteSalary.UseVisualStyleBackColor = False
        '
        'btnAddSalary
        '
        Me.btnAddSalary.BackColor = System.Drawing.Color.SeaShell
        Me.btnAddSalary.Location = New System.Drawing.Point(126, 20)
        Me.btnAddSalary.Name = "btnAddSalary"
        Me.btnAddSalary.Size = New System.Drawing.Size(76, 33)
        Me.btnAddSalary.TabIndex = 3
        Me.btnAddSalary.Text = "新規追加"
        Me.btnAddSalary.UseVisualStyleBackColor = False
        '
        'lblSalaryType
        '
        Me.lblSalaryType.BackColor = System.Drawing.Color.White
        Me.lblSalaryType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSalaryType.Location = New System.Drawing.Point(9, 32)
        Me.lblSalaryType.Name = "lblSalaryType"
        Me.lblSalaryType.Size = New System.Drawing.Size(90, 18)
        Me.lblSalaryType.TabIndex = 0
        Me.lblSalaryType.Text = "時給"
        Me.lblSalaryType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.cmbSaturday)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.cmbFriday)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.cmbThursday)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.cmbWednesday)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.cmbTuesday)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.cmbMonday)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.cmbSunday)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 377)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(691, 75)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "基本出勤パターン"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.White
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(469, 25)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 17)
        Me.Label21.TabIndex = 306
        Me.Label21.Text = "土曜日"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbSaturday
        '
        Me.cmbSaturday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSaturday.FormattingEnabled = True
        Me.cmbSaturday.Location = New System.Drawing.Point(469, 42)
        Me.cmbSaturday.Name = "cmbSaturday"
        Me.cmbSaturday.Size = New System.Drawing.Size(77, 21)
        Me.cmbSaturday.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.White
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(392, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(77, 17)
        Me.Label19.TabIndex = 304
        Me.Label19.Text = "金曜日"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbFriday
        '
        Me.cmbFriday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFriday.FormattingEnabled = True
        Me.cmbFriday.Location = New System.Drawing.Point(392, 42)
        Me.cmbFriday.Name = "cmbFriday"
        Me.cmbFriday.Size = New System.Drawing.Size(77, 21)
        Me.cmbFriday.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(315, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 17)
        Me.Label20.TabIndex = 302
        Me.Label20.Text = "木曜日"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbThursday
        '
        Me.cmbThursday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThursday.FormattingEnabled = True
        Me.cmbThursday.Location = New System.Drawing.Point(315, 42)
        Me.cmbThursday.Name = "cmbThursday"
        Me.cmbThursday.Size = New System.Drawing.Size(77, 21)
        Me.cmbThursday.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.White
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(238, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 17)
        Me.Label16.TabIndex = 300
        Me.Label16.Text = "水曜日"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbWednesday
        '
        Me.cmbWednesday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWednesday.FormattingEnabled = True
        Me.cmbWednesday.Location = New System.Drawing.Point(238, 42)
        Me.cmbWednesday.Name = "cmbWednesday"
        Me.cmbWednesday.Size = New System.Drawing.Size(77, 21)
        Me.cmbWednesday.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(161, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 17)
        Me.Label17.TabIndex = 298
        Me.Label17.Text = "火曜日"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTuesday
        '
        Me.cmbTuesday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTuesday.FormattingEnabled = True
        Me.cmbTuesday.Location = New System.Drawing.Point(161, 42)
        Me.cmbTuesday.Name = "cmbTuesday"
        Me.cmbTuesday.Size = New System.Drawing.Size(77, 21)
        Me.cmbTuesday.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(84, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 17)
        Me.Label15.TabIndex = 296
        Me.Label15.Text = "月曜日"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbMonday
        '
        Me.cmbMonday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonday.FormattingEnabled = True
        Me.cmbMonday.Location = New System.Drawing.Point(84, 42)
        Me.cmbMonday.Name = "cmbMonday"
        Me.cmbMonday.Size = New System.Drawing.Size(77, 21)
        Me.cmbMonday.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 25)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 17)
        Me.Label14.TabIndex = 294
        Me.Label14.Text = "日曜日"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbSunday
        '
        Me.cmbSunday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSunday.FormattingEnabled = True
        Me.cmbSunday.Location = New System.Drawing.Point(7, 42)
        Me.cmbSunday.Name = "cmbSunday"
        Me.cmbSunday.Size = New System.Drawing.Size(77, 21)
        Me.cmbSunday.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 17)
        Me.Label7.TabIndex = 139
        Me.Label7.Text = "従業形態"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.nudFuyou)
        Me.GroupBox3.Controls.Add(Me.rdoTaxType2)
        Me.GroupBox3.Controls.Add(Me.rdoTaxType1)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 44)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(259, 39)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "所得税申告"
        '
        'nudFuyou
        '
        Me.nudFuyou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudFuyou.Location = New System.Drawing.Point(152, 13)
        Me.nudFuyou.Name = "nudFuyou"
        Me.nudFuyou.Size = New System.Drawing.Size(58, 21)
        Me.nudFuyou.TabIndex = 142
        Me.nudFuyou.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.nudFuyou, "配偶者を含めた人数をご設定ください")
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
        Me.Label13.Location = New System.Drawing.Point(217, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 17)
        Me.Label13.TabIndex = 144
        Me.Label13.Text = "人"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(116, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 17)
        Me.Label11.TabIndex = 143
        Me.Label11.Text = "扶養"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbClassify
        '
        Me.cmbClassify.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassify.FormattingEnabled = True
        Me.cmbClassify.Location = New System.Drawing.Point(101, 17)
        Me.cmbClassify.Name = "cmbClassify"
        Me.cmbClassify.Size = New System.Drawing.Size(121, 21)
        Me.cmbClassify.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnlBaseJikyuu)
        Me.GroupBox1.Controls.Add(Me.rdoSalaryType3)
        Me.GroupBox1.Controls.Add(Me.rdoSalaryType2)
        Me.GroupBox1.Controls.Add(Me.rdoSalaryType1)
        Me.GroupBox1.Location = New System.Drawing.Point(273, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 80)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "給料種別"
        '
        'pnlBaseJikyuu
        '
        Me.pnlBaseJikyuu.Controls.Add(Me.Label48)
        Me.pnlBaseJikyuu.Controls.Add(Me.Label49)
        Me.pnlBaseJikyuu.Controls.Add(Me.nudBaseJikyuu)
        Me.pnlBaseJikyuu.Controls.Add(Me.Label50)
        Me.pnlBaseJikyuu.Location = New System.Drawing.Point(98, 13)
        Me.pnlBaseJikyuu.Name = "pnlBaseJikyuu"
        Me.pnlBaseJikyuu.Size = New System.Drawing.Size(274, 60)
        Me.pnlBaseJikyuu.TabIndex = 464
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(5, 35)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(196, 14)
        Me.Label48.TabIndex = 3
        Me.Label48.Text = "手当てを計算する基準となる時給"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(208, 9)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(21, 14)
        Me.Label49.TabIndex = 2
        Me.Label49.Text = "円"
        '
        'nudBaseJikyuu
        '
        Me.nudBaseJikyuu.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudBaseJikyuu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudBaseJikyuu.Location = New System.Drawing.Point(106, 2)
        Me.nudBaseJikyuu.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudBaseJikyuu.Name = "nudBaseJikyuu"
        Me.nudBaseJikyuu.Size = New System.Drawing.Size(95, 22)
        Me.nudBaseJikyuu.TabIndex = 1
        Me.nudBaseJikyuu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.nudBaseJikyuu, "日給または月給の場合に夜間や休日の割増の基準となる時給を設定してください。")
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(3, 6)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(102, 14)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "手当て基準時給"
        '
        'rdoSalaryType3
        '
        Me.rdoSalaryType3.AutoSize = True
        Me.rdoSalaryType3.Location = New System.Drawing.Point(16, 55)
        Me.rdoSalaryType3.Name = "rdoSalaryType3"
        Me.rdoSalaryType3.Size = New System.Drawing.Size(53, 18)
        Me.rdoSalaryType3.TabIndex = 142
        Me.rdoSalaryType3.Text = "月給"
        Me.rdoSalaryType3.UseVisualStyleBackColor = True
        '
        'rdoSalaryType2
        '
        Me.rdoSalaryType2.AutoSize = True
        Me.rdoSalaryType2.Location = New System.Drawing.Point(16, 35)
        Me.rdoSalaryType2.Name = "rdoSalaryType2"
        Me.rdoSalaryType2.Size = New System.Drawing.Size(53, 18)
        Me.rdoSalaryType2.TabIndex = 141
        Me.rdoSalaryType2.Text = "日給"
        Me.rdoSalaryType2.UseVisualStyleBackColor = True
        '
        'rdoSalaryType1
        '
        Me.rdoSalaryType1.AutoSize = True
        Me.rdoSalaryType1.Checked = True
        Me.rdoSalaryType1.Location = New System.Drawing.Point(16, 15)
        Me.rdoSalaryType1.Name = "rdoSalaryType1"
        Me.rdoSalaryType1.Size = New System.Drawing.Size(53, 18)
        Me.rdoSalaryType1.TabIndex = 140
        Me.rdoSalaryType1.TabStop = True
        Me.rdoSalaryType1.Text = "時給"
        Me.rdoSalaryType1.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FloralWhite
        Me.TabPage6.Controls.Add(Me.grpStaffHolyday)
        Me.TabPage6.Controls.Add(Me.grpStaffTimeZone)
        Me.TabPage6.Controls.Add(Me.chkUseStaffTimeZone)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(705, 499)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "個人別時間帯割増設定"
        '
        'grpStaffHolyday
        '
        Me.grpStaffHolyday.Controls.Add(Me.Label54)
        Me.grpStaffHolyday.Controls.Add(Me.chkUpNormal)
        Me.grpStaffHolyday.Controls.Add(Me.Label53)
        Me.grpStaffHolyday.Controls.Add(Me.gridHolyday)
        Me.grpStaffHolyday.Controls.Add(Me.tabHolydayPat)
        Me.grpStaffHolyday.Enabled = False
        Me.grpStaffHolyday.Location = New System.Drawing.Point(25, 255)
        Me.grpStaffHolyday.Name = "grpStaffHolyday"
        Me.grpStaffHolyday.Size = New System.Drawing.Size(650, 236)
        Me.grpStaffHolyday.TabIndex = 461
        Me.grpStaffHolyday.TabStop = False
        Me.grpStaffHolyday.Text = "土日割増設定"
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label54.Location = New System.Drawing.Point(532, 17)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(98, 179)
        Me.Label54.TabIndex = 465
        Me.Label54.Text = "上のチェックが入ってない状態で、下の土曜日・休日の割増は通常の各時間帯の割増を無視してこの設定だけで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "割り増されます。チェックを入れると加算されます。"
        '
        'chkUpNormal
        '
        Me.chkUpNormal.AutoSize = True
        Me.chkUpNormal.Location = New System.Drawing.Point(128, 18)
        Me.chkUpNormal.Name = "chkUpNormal"
        Me.chkUpNormal.Size = New System.Drawing.Size(253, 18)
        Me.chkUpNormal.TabIndex = 464
        Me.chkUpNormal.Text = "通常の時間帯の割増をこの設定に加える"
        Me.chkUpNormal.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(100, 17)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(433, 22)
        Me.Label53.TabIndex = 463
        '
        'gridHolyday
        '
        Me.gridHolyday.AllowUserToAddRows = False
        Me.gridHolyday.AllowUserToDeleteRows = False
        Me.gridHolyday.AllowUserToOrderColumns = True
        Me.gridHolyday.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Azure
        Me.gridHolyday.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.gridHolyday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridHolyday.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridHolyday.Location = New System.Drawing.Point(10, 46)
        Me.gridHolyday.Name = "gridHolyday"
        Me.gridHolyday.RowHeadersVisible = False
        Me.gridHolyday.RowTemplate.Height = 21
        Me.gridHolyday.Size = New System.Drawing.Size(503, 177)
        Me.gridHolyday.TabIndex = 461
        '
        'tabHolydayPat
        '
        Me.tabHolydayPat.Controls.Add(Me.TabPage7)
        Me.tabHolydayPat.Controls.Add(Me.TabPage8)
        Me.tabHolydayPat.Location = New System.Drawing.Point(2, 19)
        Me.tabHolydayPat.Name = "tabHolydayPat"
        Me.tabHolydayPat.SelectedIndex = 0
        Me.tabHolydayPat.Size = New System.Drawing.Size(524, 211)
        Me.tabHolydayPat.TabIndex = 462
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 23)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(516, 184)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "土曜日"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 23)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(516, 184)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "休日"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'grpStaffTimeZone
        '
        Me.grpStaffTimeZone.Controls.Add(Me.btnDeleteTimeZone)
        Me.grpStaffTimeZone.Controls.Add(Me.btnAddTimeZone)
        Me.grpStaffTimeZone.Controls.Add(Me.gridTimeZone)
        Me.grpStaffTimeZone.Enabled = False
        Me.grpStaffTimeZone.Location = New System.Drawing.Point(25, 33)
        Me.grpStaffTimeZone.Name = "grpStaffTimeZone"
        Me.grpStaffTimeZone.Size = New System.Drawing.Size(650, 213)
        Me.grpStaffTimeZone.TabIndex = 460
        Me.grpStaffTimeZone.TabStop = False
        Me.grpStaffTimeZone.Text = "時間帯と一般割増設定"
        '
        'btnDeleteTimeZone
        '
        Me.btnDeleteTimeZone.BackColor = System.Drawing.Color.SeaShell
        Me.btnDeleteTimeZone.Enabled = False
        Me.btnDeleteTimeZone.Location = New System.Drawing.Point(544, 148)
        Me.btnDeleteTimeZone.Name = "btnDeleteTimeZone"
        Me.btnDeleteTimeZone.Size = New System.Drawing.Size(76, 29)
        Me.btnDeleteTimeZone.TabIndex = 460
        Me.btnDeleteTimeZone.Text = "削除"
        Me.btnDeleteTimeZone.UseVisualStyleBackColor = False
        '
        'btnAddTimeZone
        '
        Me.btnAddTimeZone.BackColor = System.Drawing.Color.SeaShell
        Me.btnAddTimeZone.Location = New System.Drawing.Point(544, 34)
        Me.btnAddTimeZone.Name = "btnAddTimeZone"
        Me.btnAddTimeZone.Size = New System.Drawing.Size(76, 33)
        Me.btnAddTimeZone.TabIndex = 459
        Me.btnAddTimeZone.Text = "新規追加"
        Me.btnAddTimeZone.UseVisualStyleBackColor = False
        '
        'gridTimeZone
        '
        Me.gridTimeZone.AllowUserToAddRows = False
        Me.gridTimeZone.AllowUserToDeleteRows = False
        Me.gridTimeZone.AllowUserToOrderColumns = True
        Me.gridTimeZone.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Azure
        Me.gridTimeZone.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gridTimeZone.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTimeZone.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.gridTimeZone.Location = New System.Drawing.Point(10, 18)
        Me.gridTimeZone.Name = "gridTimeZone"
        Me.gridTimeZone.RowHeadersVisible = False
        Me.gridTimeZone.RowTemplate.Height = 21
        Me.gridTimeZone.Size = New System.Drawing.Size(503, 177)
        Me.gridTimeZone.TabIndex = 457
        '
        'chkUseStaffTimeZone
        '
        Me.chkUseStaffTimeZone.AutoSize = True
        Me.chkUseStaffTimeZone.Location = New System.Drawing.Point(43, 8)
        Me.chkUseStaffTimeZone.Name = "chkUseStaffTimeZone"
        Me.chkUseStaffTimeZone.Size = New System.Drawing.Size(336, 18)
        Me.chkUseStaffTimeZone.TabIndex = 0
        Me.chkUseStaffTimeZone.Text = "時間帯や土曜日・休日の割増に個別の設定を適用する"
        Me.chkUseStaffTimeZone.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FloralWhite
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.cmbEto)
        Me.TabPage4.Controls.Add(Me.Label32)
        Me.TabPage4.Controls.Add(Me.dtpInDate)
        Me.TabPage4.Controls.Add(Me.txtTel)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.Label27)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.txtBuilding)
        Me.TabPage4.Controls.Add(Me.dtpBirthDay)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.txtAddress)
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.txtEmail)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.txtCity)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.txtMobile)
        Me.TabPage4.Controls.Add(Me.Label2)
        Me.TabPage4.Controls.Add(Me.txtPost)
        Me.TabPage4.Controls.Add(Me.txtPref)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.btnPost)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.txtBikou)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(705, 499)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "個人情報"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rdoSex2)
        Me.GroupBox7.Controls.Add(Me.rdoSex1)
        Me.GroupBox7.Location = New System.Drawing.Point(406, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(144, 39)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "性別"
        '
        'rdoSex2
        '
        Me.rdoSex2.AutoSize = True
        Me.rdoSex2.Location = New System.Drawing.Point(75, 16)
        Me.rdoSex2.Name = "rdoSex2"
        Me.rdoSex2.Size = New System.Drawing.Size(53, 18)
        Me.rdoSex2.TabIndex = 1
        Me.rdoSex2.Text = "女性"
        Me.rdoSex2.UseVisualStyleBackColor = True
        '
        'rdoSex1
        '
        Me.rdoSex1.AutoSize = True
        Me.rdoSex1.Checked = True
        Me.rdoSex1.Location = New System.Drawing.Point(16, 16)
        Me.rdoSex1.Name = "rdoSex1"
        Me.rdoSex1.Size = New System.Drawing.Size(53, 18)
        Me.rdoSex1.TabIndex = 0
        Me.rdoSex1.TabStop = True
        Me.rdoSex1.Text = "男性"
        Me.rdoSex1.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtKeiro)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.txtStation)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.cmbTuukinType)
        Me.GroupBox5.Controls.Add(Me.nudSyoyouMinute)
        Me.GroupBox5.Controls.Add(Me.Label35)
        Me.GroupBox5.Controls.Add(Me.Label38)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.nudSyoyouHour)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 337)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(691, 94)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "通勤に関して"
        '
        'txtKeiro
        '
        Me.txtKeiro.BackColor = System.Drawing.Color.White
        Me.txtKeiro.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeiro.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKeiro.Location = New System.Drawing.Point(363, 48)
        Me.txtKeiro.MaxLength = 200
        Me.txtKeiro.Multiline = True
        Me.txtKeiro.Name = "txtKeiro"
        Me.txtKeiro.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtKeiro.Size = New System.Drawing.Size(306, 37)
        Me.txtKeiro.TabIndex = 4
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.Location = New System.Drawing.Point(277, 49)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(82, 17)
        Me.Label41.TabIndex = 155
        Me.Label41.Text = "通勤経路(200)"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStation
        '
        Me.txtStation.BackColor = System.Drawing.Color.White
        Me.txtStation.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtStation.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtStation.Location = New System.Drawing.Point(363, 23)
        Me.txtStation.MaxLength = 20
        Me.txtStation.Name = "txtStation"
        Me.txtStation.Size = New System.Drawing.Size(166, 19)
        Me.txtStation.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.Location = New System.Drawing.Point(298, 24)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(61, 17)
        Me.Label40.TabIndex = 153
        Me.Label40.Text = "最寄駅(20)"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTuukinType
        '
        Me.cmbTuukinType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTuukinType.FormattingEnabled = True
        Me.cmbTuukinType.Location = New System.Drawing.Point(82, 23)
        Me.cmbTuukinType.Name = "cmbTuukinType"
        Me.cmbTuukinType.Size = New System.Drawing.Size(66, 21)
        Me.cmbTuukinType.TabIndex = 0
        '
        'nudSyoyouMinute
        '
        Me.nudSyoyouMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSyoyouMinute.Location = New System.Drawing.Point(184, 51)
        Me.nudSyoyouMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudSyoyouMinute.Name = "nudSyoyouMinute"
        Me.nudSyoyouMinute.Size = New System.Drawing.Size(58, 21)
        Me.nudSyoyouMinute.TabIndex = 2
        Me.nudSyoyouMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(7, 25)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(69, 17)
        Me.Label35.TabIndex = 145
        Me.Label35.Text = "通勤形態"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.Location = New System.Drawing.Point(249, 53)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(31, 17)
        Me.Label38.TabIndex = 151
        Me.Label38.Text = "分"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.Location = New System.Drawing.Point(23, 52)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(54, 17)
        Me.Label37.TabIndex = 148
        Me.Label37.Text = "所要時間"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudSyoyouHour
        '
        Me.nudSyoyouHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSyoyouHour.Location = New System.Drawing.Point(82, 50)
        Me.nudSyoyouHour.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudSyoyouHour.Name = "nudSyoyouHour"
        Me.nudSyoyouHour.Size = New System.Drawing.Size(58, 21)
        Me.nudSyoyouHour.TabIndex = 1
        Me.nudSyoyouHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.Location = New System.Drawing.Point(147, 52)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(31, 17)
        Me.Label36.TabIndex = 149
        Me.Label36.Text = "時間"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEto
        '
        Me.cmbEto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEto.FormattingEnabled = True
        Me.cmbEto.Location = New System.Drawing.Point(316, 30)
        Me.cmbEto.Name = "cmbEto"
        Me.cmbEto.Size = New System.Drawing.Size(66, 21)
        Me.cmbEto.TabIndex = 2
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(261, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(49, 17)
        Me.Label32.TabIndex = 138
        Me.Label32.Text = "干支"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpInDate
        '
        Me.dtpInDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtpInDate.Location = New System.Drawing.Point(129, 6)
        Me.dtpInDate.Name = "dtpInDate"
        Me.dtpInDate.Size = New System.Drawing.Size(126, 21)
        Me.dtpInDate.TabIndex = 0
        '
        'txtTel
        '
        Me.txtTel.BackColor = System.Drawing.Color.White
        Me.txtTel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel.Location = New System.Drawing.Point(129, 57)
        Me.txtTel.MaxLength = 14
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(199, 19)
        Me.txtTel.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(11, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(114, 17)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = "電話番号(14)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(9, 10)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(114, 17)
        Me.Label27.TabIndex = 136
        Me.Label27.Text = "入社年月日"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 197)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 17)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "ビル名等(40)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBuilding
        '
        Me.txtBuilding.BackColor = System.Drawing.Color.White
        Me.txtBuilding.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBuilding.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBuilding.Location = New System.Drawing.Point(129, 193)
        Me.txtBuilding.MaxLength = 40
        Me.txtBuilding.Name = "txtBuilding"
        Me.txtBuilding.Size = New System.Drawing.Size(323, 19)
        Me.txtBuilding.TabIndex = 11
        '
        'dtpBirthDay
        '
        Me.dtpBirthDay.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtpBirthDay.Location = New System.Drawing.Point(129, 30)
        Me.dtpBirthDay.Name = "dtpBirthDay"
        Me.dtpBirthDay.Size = New System.Drawing.Size(126, 21)
        Me.dtpBirthDay.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(11, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 17)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "その他住所(40)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAddress
        '
        Me.txtAddress.BackColor = System.Drawing.Color.White
        Me.txtAddress.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAddress.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAddress.Location = New System.Drawing.Point(129, 171)
        Me.txtAddress.MaxLength = 40
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(323, 19)
        Me.txtAddress.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(9, 34)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(114, 17)
        Me.Label23.TabIndex = 134
        Me.Label23.Text = "誕生日"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 17)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "市町村(10)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.Color.White
        Me.txtEmail.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEmail.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEmail.Location = New System.Drawing.Point(133, 241)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(199, 19)
        Me.txtEmail.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(11, 84)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(114, 17)
        Me.Label12.TabIndex = 123
        Me.Label12.Text = "携帯電話(14)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCity
        '
        Me.txtCity.BackColor = System.Drawing.Color.White
        Me.txtCity.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCity.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCity.Location = New System.Drawing.Point(129, 149)
        Me.txtCity.MaxLength = 10
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(199, 19)
        Me.txtCity.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(15, 242)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 17)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "メールアドレス(100)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMobile
        '
        Me.txtMobile.BackColor = System.Drawing.Color.White
        Me.txtMobile.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMobile.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMobile.Location = New System.Drawing.Point(129, 80)
        Me.txtMobile.MaxLength = 14
        Me.txtMobile.Name = "txtMobile"
        Me.txtMobile.Size = New System.Drawing.Size(199, 19)
        Me.txtMobile.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(11, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 17)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "都道府県(6)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPost
        '
        Me.txtPost.BackColor = System.Drawing.Color.White
        Me.txtPost.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPost.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPost.Location = New System.Drawing.Point(129, 105)
        Me.txtPost.MaxLength = 8
        Me.txtPost.Name = "txtPost"
        Me.txtPost.Size = New System.Drawing.Size(88, 19)
        Me.txtPost.TabIndex = 6
        '
        'txtPref
        '
        Me.txtPref.BackColor = System.Drawing.Color.White
        Me.txtPref.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPref.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtPref.Location = New System.Drawing.Point(129, 127)
        Me.txtPref.MaxLength = 6
        Me.txtPref.Name = "txtPref"
        Me.txtPref.Size = New System.Drawing.Size(88, 19)
        Me.txtPref.TabIndex = 8
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(17, 269)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(68, 23)
        Me.Label24.TabIndex = 115
        Me.Label24.Text = "備考(200)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPost
        '
        Me.btnPost.BackColor = System.Drawing.SystemColors.Control
        Me.btnPost.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPost.Location = New System.Drawing.Point(224, 106)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Size = New System.Drawing.Size(28, 19)
        Me.btnPost.TabIndex = 7
        Me.btnPost.Text = "〒"
        Me.btnPost.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 17)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "郵便番号(8)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBikou
        '
        Me.txtBikou.BackColor = System.Drawing.Color.White
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(91, 269)
        Me.txtBikou.MaxLength = 200
        Me.txtBikou.Multiline = True
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBikou.Size = New System.Drawing.Size(354, 51)
        Me.txtBikou.TabIndex = 13
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FloralWhite
        Me.TabPage5.Controls.Add(Me.Label39)
        Me.TabPage5.Controls.Add(Me.txtTellBikou)
        Me.TabPage5.Controls.Add(Me.txtTellTel)
        Me.TabPage5.Controls.Add(Me.Label26)
        Me.TabPage5.Controls.Add(Me.Label29)
        Me.TabPage5.Controls.Add(Me.txtTellBuilding)
        Me.TabPage5.Controls.Add(Me.Label30)
        Me.TabPage5.Controls.Add(Me.txtTellAddress)
        Me.TabPage5.Controls.Add(Me.Label31)
        Me.TabPage5.Controls.Add(Me.txtTellCity)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Controls.Add(Me.txtTelPost)
        Me.TabPage5.Controls.Add(Me.txtTellPref)
        Me.TabPage5.Controls.Add(Me.btnTellPost)
        Me.TabPage5.Controls.Add(Me.Label34)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(705, 499)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "緊急連絡先"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(68, 161)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(68, 23)
        Me.Label39.TabIndex = 139
        Me.Label39.Text = "備考(100)"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTellBikou
        '
        Me.txtTellBikou.BackColor = System.Drawing.Color.White
        Me.txtTellBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTellBikou.Location = New System.Drawing.Point(142, 161)
        Me.txtTellBikou.MaxLength = 100
        Me.txtTellBikou.Multiline = True
        Me.txtTellBikou.Name = "txtTellBikou"
        Me.txtTellBikou.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTellBikou.Size = New System.Drawing.Size(354, 51)
        Me.txtTellBikou.TabIndex = 7
        '
        'txtTellTel
        '
        Me.txtTellTel.BackColor = System.Drawing.Color.White
        Me.txtTellTel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTellTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTellTel.Location = New System.Drawing.Point(142, 23)
        Me.txtTellTel.MaxLength = 14
        Me.txtTellTel.Name = "txtTellTel"
        Me.txtTellTel.Size = New System.Drawing.Size(199, 19)
        Me.txtTellTel.TabIndex = 0
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(24, 27)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(114, 17)
        Me.Label26.TabIndex = 137
        Me.Label26.Text = "電話番号(14)"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(24, 140)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(114, 17)
        Me.Label29.TabIndex = 136
        Me.Label29.Text = "ビル名等(40)"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTellBuilding
        '
        Me.txtTellBuilding.BackColor = System.Drawing.Color.White
        Me.txtTellBuilding.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTellBuilding.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTellBuilding.Location = New System.Drawing.Point(142, 136)
        Me.txtTellBuilding.MaxLength = 40
        Me.txtTellBuilding.Name = "txtTellBuilding"
        Me.txtTellBuilding.Size = New System.Drawing.Size(323, 19)
        Me.txtTellBuilding.TabIndex = 6
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(24, 118)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(114, 17)
        Me.Label30.TabIndex = 135
        Me.Label30.Text = "その他住所(40)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTellAddress
        '
        Me.txtTellAddress.BackColor = System.Drawing.Color.White
        Me.txtTellAddress.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTellAddress.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTellAddress.Location = New System.Drawing.Point(142, 114)
        Me.txtTellAddress.MaxLength = 40
        Me.txtTellAddress.Name = "txtTellAddress"
        Me.txtTellAddress.Size = New System.Drawing.Size(323, 19)
        Me.txtTellAddress.TabIndex = 5
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(24, 96)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(114, 17)
        Me.Label31.TabIndex = 134
        Me.Label31.Text = "市町村(10)"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTellCity
        '
        Me.txtTellCity.BackColor = System.Drawing.Color.White
        Me.txtTellCity.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTellCity.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTellCity.Location = New System.Drawing.Point(142, 92)
        Me.txtTellCity.MaxLength = 10
        Me.txtTellCity.Name = "txtTellCity"
        Me.txtTellCity.Size = New System.Drawing.Size(199, 19)
        Me.txtTellCity.TabIndex = 4
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(24, 74)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(114, 17)
        Me.Label33.TabIndex = 133
        Me.Label33.Text = "都道府県(6)"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTelPost
        '
        Me.txtTelPost.BackColor = System.Drawing.Color.White
        Me.txtTelPost.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTelPost.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTelPost.Location = New System.Drawing.Point(142, 48)
        Me.txtTelPost.MaxLength = 8
        Me.txtTelPost.Name = "txtTelPost"
        Me.txtTelPost.Size = New System.Drawing.Size(88, 19)
        Me.txtTelPost.TabIndex = 1
        '
        'txtTellPref
        '
        Me.txtTellPref.BackColor = System.Drawing.Color.White
        Me.txtTellPref.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTellPref.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTellPref.Location = New System.Drawing.Point(142, 70)
        Me.txtTellPref.MaxLength = 6
        Me.txtTellPref.Name = "txtTellPref"
        Me.txtTellPref.Size = New System.Drawing.Size(88, 19)
        Me.txtTellPref.TabIndex = 3
        '
        'btnTellPost
        '
        Me.btnTellPost.BackColor = System.Drawing.SystemColors.Control
        Me.btnTellPost.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTellPost.Location = New System.Drawing.Point(237, 49)
        Me.btnTellPost.Name = "btnTellPost"
        Me.btnTellPost.Size = New System.Drawing.Size(28, 19)
        Me.btnTellPost.TabIndex = 2
        Me.btnTellPost.Text = "〒"
        Me.btnTellPost.UseVisualStyleBackColor = False
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(24, 52)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(114, 17)
        Me.Label34.TabIndex = 132
        Me.Label34.Text = "郵便番号(8)"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUpdate.Location = New System.Drawing.Point(876, 7)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(102, 34)
        Me.btnUpdate.TabIndex = 9
        Me.btnUpdate.Text = "更新"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.GroupBox2.Controls.Add(Me.btnButtom)
        Me.GroupBox2.Controls.Add(Me.btnDown)
        Me.GroupBox2.Controls.Add(Me.btnUp)
        Me.GroupBox2.Controls.Add(Me.btnTop)
        Me.GroupBox2.Location = New System.Drawing.Point(181, 139)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(71, 213)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "表示順"
        '
        'btnButtom
        '
        Me.btnButtom.BackColor = System.Drawing.Color.Snow
        Me.btnButtom.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnButtom.Location = New System.Drawing.Point(6, 167)
        Me.btnButtom.Name = "btnButtom"
        Me.btnButtom.Size = New System.Drawing.Size(54, 28)
        Me.btnButtom.TabIndex = 3
        Me.btnButtom.Text = "↓↓"
        Me.btnButtom.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.Snow
        Me.btnDown.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDown.Location = New System.Drawing.Point(6, 121)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(54, 28)
        Me.btnDown.TabIndex = 2
        Me.btnDown.Text = "↓"
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.Snow
        Me.btnUp.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUp.Location = New System.Drawing.Point(6, 75)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(54, 28)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "↑"
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnTop
        '
        Me.btnTop.BackColor = System.Drawing.Color.Snow
        Me.btnTop.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTop.Location = New System.Drawing.Point(6, 29)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(54, 28)
        Me.btnTop.TabIndex = 0
        Me.btnTop.Text = "↑↑"
        Me.btnTop.UseVisualStyleBackColor = False
        '
        'txtKana
        '
        Me.txtKana.BackColor = System.Drawing.Color.White
        Me.txtKana.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKana.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.txtKana.Location = New System.Drawing.Point(299, 41)
        Me.txtKana.MaxLength = 45
        Me.txtKana.Name = "txtKana"
        Me.txtKana.Size = New System.Drawing.Size(166, 19)
        Me.txtKana.TabIndex = 4
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.White
        Me.txtCode.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCode.Location = New System.Drawing.Point(562, 15)
        Me.txtCode.MaxLength = 10
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(166, 19)
        Me.txtCode.TabIndex = 5
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtName.Location = New System.Drawing.Point(299, 16)
        Me.txtName.MaxLength = 24
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(166, 19)
        Me.txtName.TabIndex = 3
        '
        'btnDeleteStaff
        '
        Me.btnDeleteStaff.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDeleteStaff.Enabled = False
        Me.btnDeleteStaff.Location = New System.Drawing.Point(130, 568)
        Me.btnDeleteStaff.Name = "btnDeleteStaff"
        Me.btnDeleteStaff.Size = New System.Drawing.Size(81, 29)
        Me.btnDeleteStaff.TabIndex = 2
        Me.btnDeleteStaff.Text = "削除"
        Me.btnDeleteStaff.UseVisualStyleBackColor = False
        '
        'lstStaff
        '
        Me.lstStaff.FormattingEnabled = True
        Me.lstStaff.Location = New System.Drawing.Point(16, 24)
        Me.lstStaff.Name = "lstStaff"
        Me.lstStaff.Size = New System.Drawing.Size(159, 524)
        Me.lstStaff.TabIndex = 0
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(181, 45)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(114, 17)
        Me.Label22.TabIndex = 111
        Me.Label22.Text = "ｶﾅ(45)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(181, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 17)
        Me.Label8.TabIndex = 73
        Me.Label8.Text = "氏名(24)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(471, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 17)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "コード(10)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.Location = New System.Drawing.Point(733, 42)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(200, 17)
        Me.Label47.TabIndex = 114
        Me.Label47.Text = "タイムカード確認の時に必要です。"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 31)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(992, 641)
        Me.TabControl1.TabIndex = 452
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(143, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(861, 35)
        Me.Label51.TabIndex = 455
        '
        'frmMstStaff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LemonChiffon
        Me.ClientSize = New System.Drawing.Size(1016, 690)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAddStaff)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.Label51)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMstStaff"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "従業員マスタ"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.gridKoujo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTeate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSalary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudFuyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlBaseJikyuu.ResumeLayout(False)
        Me.pnlBaseJikyuu.PerformLayout()
        CType(Me.nudBaseJikyuu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.grpStaffHolyday.ResumeLayout(False)
        Me.grpStaffHolyday.PerformLayout()
        CType(Me.gridHolyday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHolydayPat.ResumeLayout(False)
        Me.grpStaffTimeZone.ResumeLayout(False)
        CType(Me.gridTimeZone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.nudSyoyouMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSyoyouHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
