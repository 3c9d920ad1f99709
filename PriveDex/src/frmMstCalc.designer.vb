<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMstCalc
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lstSection = New System.Windows.Forms.ListBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteTimeZone = New System.Windows.Forms.Button()
        Me.btnAddTimeZone = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gridTimeZone = New PriveDex.ScrollDataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pnlForGrid = New System.Windows.Forms.Panel()
        Me.chkUpNormal = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.gridHolyday = New PriveDex.ScrollDataGridView()
        Me.tabHolydayPat = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.nudHolyUpValue = New System.Windows.Forms.NumericUpDown()
        Me.rdoHolyUpType2 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rdoHolyUpType1 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.nudSatUpValue = New System.Windows.Forms.NumericUpDown()
        Me.rdoSatUpType2 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdoSatUpType1 = New System.Windows.Forms.RadioButton()
        Me.chkHolydayType = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.nudZangyouMinute = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.rdoZangyouPat1 = New System.Windows.Forms.RadioButton()
        Me.rdoZangyouPat2 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudZangyouValue = New System.Windows.Forms.NumericUpDown()
        Me.nudZangyouHour = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnDellAB = New System.Windows.Forms.Button()
        Me.gridAutoBalance = New PriveDex.ScrollDataGridView()
        Me.btnAddAB = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gridTimeZone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.pnlForGrid.SuspendLayout()
        CType(Me.gridHolyday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabHolydayPat.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.nudHolyUpValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.nudSatUpValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudZangyouMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudZangyouValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudZangyouHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gridAutoBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSection
        '
        Me.lstSection.FormattingEnabled = True
        Me.lstSection.ItemHeight = 15
        Me.lstSection.Location = New System.Drawing.Point(28, 49)
        Me.lstSection.Name = "lstSection"
        Me.lstSection.Size = New System.Drawing.Size(186, 604)
        Me.lstSection.TabIndex = 247
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(34, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(122, 19)
        Me.Label8.TabIndex = 248
        Me.Label8.Text = "設定対象部署"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnDeleteTimeZone)
        Me.GroupBox1.Controls.Add(Me.btnAddTimeZone)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.gridTimeZone)
        Me.GroupBox1.Location = New System.Drawing.Point(246, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(410, 277)
        Me.GroupBox1.TabIndex = 458
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "時間帯と一般割増設定"
        '
        'btnDeleteTimeZone
        '
        Me.btnDeleteTimeZone.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDeleteTimeZone.Enabled = False
        Me.btnDeleteTimeZone.Location = New System.Drawing.Point(323, 213)
        Me.btnDeleteTimeZone.Name = "btnDeleteTimeZone"
        Me.btnDeleteTimeZone.Size = New System.Drawing.Size(76, 29)
        Me.btnDeleteTimeZone.TabIndex = 460
        Me.btnDeleteTimeZone.Text = "削除"
        Me.btnDeleteTimeZone.UseVisualStyleBackColor = False
        '
        'btnAddTimeZone
        '
        Me.btnAddTimeZone.BackColor = System.Drawing.Color.CadetBlue
        Me.btnAddTimeZone.Location = New System.Drawing.Point(323, 14)
        Me.btnAddTimeZone.Name = "btnAddTimeZone"
        Me.btnAddTimeZone.Size = New System.Drawing.Size(76, 33)
        Me.btnAddTimeZone.TabIndex = 459
        Me.btnAddTimeZone.Text = "新規追加"
        Me.btnAddTimeZone.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 252)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(370, 15)
        Me.Label1.TabIndex = 458
        Me.Label1.Text = "※個人別の割増設定は従業員マスタのところで設定できます。"
        '
        'gridTimeZone
        '
        Me.gridTimeZone.AllowUserToAddRows = False
        Me.gridTimeZone.AllowUserToDeleteRows = False
        Me.gridTimeZone.AllowUserToOrderColumns = True
        Me.gridTimeZone.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.gridTimeZone.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gridTimeZone.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridTimeZone.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.gridTimeZone.Location = New System.Drawing.Point(10, 53)
        Me.gridTimeZone.Name = "gridTimeZone"
        Me.gridTimeZone.RowHeadersVisible = False
        Me.gridTimeZone.RowTemplate.Height = 21
        Me.gridTimeZone.Size = New System.Drawing.Size(389, 154)
        Me.gridTimeZone.TabIndex = 457
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlForGrid)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.chkHolydayType)
        Me.GroupBox2.Location = New System.Drawing.Point(246, 292)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(410, 282)
        Me.GroupBox2.TabIndex = 459
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "土日割増設定"
        '
        'pnlForGrid
        '
        Me.pnlForGrid.Controls.Add(Me.chkUpNormal)
        Me.pnlForGrid.Controls.Add(Me.Label12)
        Me.pnlForGrid.Controls.Add(Me.gridHolyday)
        Me.pnlForGrid.Controls.Add(Me.tabHolydayPat)
        Me.pnlForGrid.Location = New System.Drawing.Point(2, 43)
        Me.pnlForGrid.Name = "pnlForGrid"
        Me.pnlForGrid.Size = New System.Drawing.Size(406, 233)
        Me.pnlForGrid.TabIndex = 1
        Me.pnlForGrid.Visible = False
        '
        'chkUpNormal
        '
        Me.chkUpNormal.AutoSize = True
        Me.chkUpNormal.Location = New System.Drawing.Point(23, 4)
        Me.chkUpNormal.Name = "chkUpNormal"
        Me.chkUpNormal.Size = New System.Drawing.Size(268, 19)
        Me.chkUpNormal.TabIndex = 465
        Me.chkUpNormal.Text = "通常の時間帯の割増をこの設定に加える"
        Me.chkUpNormal.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(114, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(288, 36)
        Me.Label12.TabIndex = 461
        Me.Label12.Text = "上のチェックが入ってない状態で、下の土曜日・休日の割増は通常の各時間帯の割増を無視してこの設定だけで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "割り増されます。チェックを入れると加算されます。"
        '
        'gridHolyday
        '
        Me.gridHolyday.AllowUserToAddRows = False
        Me.gridHolyday.AllowUserToDeleteRows = False
        Me.gridHolyday.AllowUserToOrderColumns = True
        Me.gridHolyday.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Azure
        Me.gridHolyday.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gridHolyday.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridHolyday.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.gridHolyday.Location = New System.Drawing.Point(8, 71)
        Me.gridHolyday.Name = "gridHolyday"
        Me.gridHolyday.RowHeadersVisible = False
        Me.gridHolyday.RowTemplate.Height = 21
        Me.gridHolyday.Size = New System.Drawing.Size(389, 154)
        Me.gridHolyday.TabIndex = 459
        '
        'tabHolydayPat
        '
        Me.tabHolydayPat.Controls.Add(Me.TabPage1)
        Me.tabHolydayPat.Controls.Add(Me.TabPage2)
        Me.tabHolydayPat.Location = New System.Drawing.Point(4, 41)
        Me.tabHolydayPat.Name = "tabHolydayPat"
        Me.tabHolydayPat.SelectedIndex = 0
        Me.tabHolydayPat.Size = New System.Drawing.Size(398, 187)
        Me.tabHolydayPat.TabIndex = 460
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(390, 158)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "土曜日"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(390, 158)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "休日"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 205)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(225, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "割増にこの値を加算して割増します。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 186)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(381, 15)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "このパターンの場合は土曜日・休日の割増は通常の各時間帯の"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.nudHolyUpValue)
        Me.Panel2.Controls.Add(Me.rdoHolyUpType2)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.rdoHolyUpType1)
        Me.Panel2.Location = New System.Drawing.Point(10, 118)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(389, 56)
        Me.Panel2.TabIndex = 14
        '
        'nudHolyUpValue
        '
        Me.nudHolyUpValue.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudHolyUpValue.Location = New System.Drawing.Point(142, 14)
        Me.nudHolyUpValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudHolyUpValue.Name = "nudHolyUpValue"
        Me.nudHolyUpValue.Size = New System.Drawing.Size(64, 25)
        Me.nudHolyUpValue.TabIndex = 6
        Me.nudHolyUpValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoHolyUpType2
        '
        Me.rdoHolyUpType2.AutoSize = True
        Me.rdoHolyUpType2.Location = New System.Drawing.Point(309, 18)
        Me.rdoHolyUpType2.Name = "rdoHolyUpType2"
        Me.rdoHolyUpType2.Size = New System.Drawing.Size(40, 19)
        Me.rdoHolyUpType2.TabIndex = 7
        Me.rdoHolyUpType2.Text = "円"
        Me.rdoHolyUpType2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 15)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "休日追加割増"
        '
        'rdoHolyUpType1
        '
        Me.rdoHolyUpType1.AutoSize = True
        Me.rdoHolyUpType1.Checked = True
        Me.rdoHolyUpType1.Location = New System.Drawing.Point(220, 18)
        Me.rdoHolyUpType1.Name = "rdoHolyUpType1"
        Me.rdoHolyUpType1.Size = New System.Drawing.Size(83, 19)
        Me.rdoHolyUpType1.TabIndex = 8
        Me.rdoHolyUpType1.TabStop = True
        Me.rdoHolyUpType1.Text = "パーセント"
        Me.rdoHolyUpType1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.nudSatUpValue)
        Me.Panel1.Controls.Add(Me.rdoSatUpType2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.rdoSatUpType1)
        Me.Panel1.Location = New System.Drawing.Point(10, 46)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(389, 56)
        Me.Panel1.TabIndex = 13
        '
        'nudSatUpValue
        '
        Me.nudSatUpValue.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudSatUpValue.Location = New System.Drawing.Point(142, 14)
        Me.nudSatUpValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudSatUpValue.Name = "nudSatUpValue"
        Me.nudSatUpValue.Size = New System.Drawing.Size(64, 25)
        Me.nudSatUpValue.TabIndex = 6
        Me.nudSatUpValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdoSatUpType2
        '
        Me.rdoSatUpType2.AutoSize = True
        Me.rdoSatUpType2.Location = New System.Drawing.Point(309, 18)
        Me.rdoSatUpType2.Name = "rdoSatUpType2"
        Me.rdoSatUpType2.Size = New System.Drawing.Size(40, 19)
        Me.rdoSatUpType2.TabIndex = 7
        Me.rdoSatUpType2.Text = "円"
        Me.rdoSatUpType2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "土曜日追加割増"
        '
        'rdoSatUpType1
        '
        Me.rdoSatUpType1.AutoSize = True
        Me.rdoSatUpType1.Checked = True
        Me.rdoSatUpType1.Location = New System.Drawing.Point(220, 18)
        Me.rdoSatUpType1.Name = "rdoSatUpType1"
        Me.rdoSatUpType1.Size = New System.Drawing.Size(83, 19)
        Me.rdoSatUpType1.TabIndex = 8
        Me.rdoSatUpType1.TabStop = True
        Me.rdoSatUpType1.Text = "パーセント"
        Me.rdoSatUpType1.UseVisualStyleBackColor = True
        '
        'chkHolydayType
        '
        Me.chkHolydayType.AutoSize = True
        Me.chkHolydayType.Location = New System.Drawing.Point(25, 22)
        Me.chkHolydayType.Name = "chkHolydayType"
        Me.chkHolydayType.Size = New System.Drawing.Size(284, 19)
        Me.chkHolydayType.TabIndex = 0
        Me.chkHolydayType.Text = "土曜・休日も上記の時間帯別の設定を行う"
        Me.chkHolydayType.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.nudZangyouMinute)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.rdoZangyouPat1)
        Me.GroupBox3.Controls.Add(Me.rdoZangyouPat2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.nudZangyouValue)
        Me.GroupBox3.Controls.Add(Me.nudZangyouHour)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(235, 585)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(755, 100)
        Me.GroupBox3.TabIndex = 460
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "残業設定"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(22, 73)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(296, 15)
        Me.Label10.TabIndex = 459
        Me.Label10.Text = "この設定は上記の設定に加算して付与されます。"
        '
        'nudZangyouMinute
        '
        Me.nudZangyouMinute.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudZangyouMinute.Location = New System.Drawing.Point(134, 30)
        Me.nudZangyouMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudZangyouMinute.Name = "nudZangyouMinute"
        Me.nudZangyouMinute.Size = New System.Drawing.Size(64, 25)
        Me.nudZangyouMinute.TabIndex = 7
        Me.nudZangyouMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(204, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(176, 15)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "分を超える労働は残業として"
        '
        'rdoZangyouPat1
        '
        Me.rdoZangyouPat1.AutoSize = True
        Me.rdoZangyouPat1.Checked = True
        Me.rdoZangyouPat1.Location = New System.Drawing.Point(489, 22)
        Me.rdoZangyouPat1.Name = "rdoZangyouPat1"
        Me.rdoZangyouPat1.Size = New System.Drawing.Size(83, 19)
        Me.rdoZangyouPat1.TabIndex = 5
        Me.rdoZangyouPat1.TabStop = True
        Me.rdoZangyouPat1.Text = "パーセント"
        Me.rdoZangyouPat1.UseVisualStyleBackColor = True
        '
        'rdoZangyouPat2
        '
        Me.rdoZangyouPat2.AutoSize = True
        Me.rdoZangyouPat2.Location = New System.Drawing.Point(489, 47)
        Me.rdoZangyouPat2.Name = "rdoZangyouPat2"
        Me.rdoZangyouPat2.Size = New System.Drawing.Size(40, 19)
        Me.rdoZangyouPat2.TabIndex = 4
        Me.rdoZangyouPat2.Text = "円"
        Me.rdoZangyouPat2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(582, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "アップ"
        '
        'nudZangyouValue
        '
        Me.nudZangyouValue.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudZangyouValue.Location = New System.Drawing.Point(393, 30)
        Me.nudZangyouValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudZangyouValue.Name = "nudZangyouValue"
        Me.nudZangyouValue.Size = New System.Drawing.Size(79, 25)
        Me.nudZangyouValue.TabIndex = 2
        Me.nudZangyouValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudZangyouHour
        '
        Me.nudZangyouHour.Font = New System.Drawing.Font("MS UI Gothic", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudZangyouHour.Location = New System.Drawing.Point(25, 30)
        Me.nudZangyouHour.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudZangyouHour.Name = "nudZangyouHour"
        Me.nudZangyouHour.Size = New System.Drawing.Size(64, 25)
        Me.nudZangyouHour.TabIndex = 1
        Me.nudZangyouHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(91, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "時間"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnDellAB)
        Me.GroupBox4.Controls.Add(Me.gridAutoBalance)
        Me.GroupBox4.Controls.Add(Me.btnAddAB)
        Me.GroupBox4.Location = New System.Drawing.Point(695, 62)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(295, 509)
        Me.GroupBox4.TabIndex = 461
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "自動休憩時間差し引き設定"
        '
        'btnDellAB
        '
        Me.btnDellAB.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDellAB.Enabled = False
        Me.btnDellAB.Location = New System.Drawing.Point(204, 459)
        Me.btnDellAB.Name = "btnDellAB"
        Me.btnDellAB.Size = New System.Drawing.Size(76, 29)
        Me.btnDellAB.TabIndex = 462
        Me.btnDellAB.Text = "削除"
        Me.btnDellAB.UseVisualStyleBackColor = False
        '
        'gridAutoBalance
        '
        Me.gridAutoBalance.AllowUserToAddRows = False
        Me.gridAutoBalance.AllowUserToDeleteRows = False
        Me.gridAutoBalance.AllowUserToOrderColumns = True
        Me.gridAutoBalance.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Azure
        Me.gridAutoBalance.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.gridAutoBalance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAutoBalance.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.gridAutoBalance.Location = New System.Drawing.Point(7, 74)
        Me.gridAutoBalance.Name = "gridAutoBalance"
        Me.gridAutoBalance.RowHeadersVisible = False
        Me.gridAutoBalance.RowTemplate.Height = 21
        Me.gridAutoBalance.Size = New System.Drawing.Size(273, 379)
        Me.gridAutoBalance.TabIndex = 461
        '
        'btnAddAB
        '
        Me.btnAddAB.BackColor = System.Drawing.Color.CadetBlue
        Me.btnAddAB.Location = New System.Drawing.Point(204, 35)
        Me.btnAddAB.Name = "btnAddAB"
        Me.btnAddAB.Size = New System.Drawing.Size(76, 33)
        Me.btnAddAB.TabIndex = 461
        Me.btnAddAB.Text = "新規追加"
        Me.btnAddAB.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = Global.PriveDex.My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(931, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 246
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'frmMstCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(1018, 700)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lstSection)
        Me.Controls.Add(Me.Label8)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMstCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "給料計算設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gridTimeZone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlForGrid.ResumeLayout(False)
        Me.pnlForGrid.PerformLayout()
        CType(Me.gridHolyday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabHolydayPat.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.nudHolyUpValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nudSatUpValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudZangyouMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudZangyouValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudZangyouHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.gridAutoBalance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lstSection As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents gridTimeZone As PriveDex.ScrollDataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteTimeZone As System.Windows.Forms.Button
    Friend WithEvents btnAddTimeZone As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkHolydayType As System.Windows.Forms.CheckBox
    Friend WithEvents gridAutoBalance As PriveDex.ScrollDataGridView
    Friend WithEvents rdoZangyouPat1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoZangyouPat2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudZangyouValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudZangyouHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlForGrid As System.Windows.Forms.Panel
    Friend WithEvents gridHolyday As PriveDex.ScrollDataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents nudHolyUpValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoHolyUpType2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rdoHolyUpType1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents nudSatUpValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents rdoSatUpType2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdoSatUpType1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnDellAB As System.Windows.Forms.Button
    Friend WithEvents btnAddAB As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nudZangyouMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tabHolydayPat As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkUpNormal As System.Windows.Forms.CheckBox
End Class
