Partial Class Main
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOffline = New System.Windows.Forms.Label
        Me.lblUpdate = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.grpBasicSetUp = New System.Windows.Forms.GroupBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnGetOldData = New System.Windows.Forms.Button
        Me.btnMkDataForChild = New System.Windows.Forms.Button
        Me.linkChildDownlod = New System.Windows.Forms.LinkLabel
        Me.Button6 = New System.Windows.Forms.Button
        Me.grpDailySetUp = New System.Windows.Forms.GroupBox
        Me.grpData = New System.Windows.Forms.GroupBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.btnTodayStaff = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.btnSaralyList = New System.Windows.Forms.Button
        Me.lstStaff = New System.Windows.Forms.ListBox
        Me.btnCheckCard = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.grpDataSetUp = New System.Windows.Forms.GroupBox
        Me.btnGetFromChild = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnRecordStart = New System.Windows.Forms.Button
        Me.btnRecordEnd = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.linkHowTo = New System.Windows.Forms.LinkLabel
        Me.lstUpdate = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.pnlUpdate = New System.Windows.Forms.Panel
        Me.pnlSetTime = New System.Windows.Forms.Panel
        Me.picUpdateDisbled = New System.Windows.Forms.PictureBox
        Me.picUpdate = New System.Windows.Forms.PictureBox
        Me.btnEnd = New System.Windows.Forms.Button
        Me.grpBasicSetUp.SuspendLayout()
        Me.grpDailySetUp.SuspendLayout()
        Me.grpData.SuspendLayout()
        Me.grpDataSetUp.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlUpdate.SuspendLayout()
        Me.pnlSetTime.SuspendLayout()
        CType(Me.picUpdateDisbled, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 36.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(135, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(334, 58)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "BS勤務 Net"
        '
        'lblOffline
        '
        Me.lblOffline.BackColor = System.Drawing.Color.Transparent
        Me.lblOffline.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffline.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblOffline.Location = New System.Drawing.Point(344, 8)
        Me.lblOffline.Name = "lblOffline"
        Me.lblOffline.Size = New System.Drawing.Size(88, 16)
        Me.lblOffline.TabIndex = 30
        Me.lblOffline.Text = "オフライン実行中"
        Me.lblOffline.Visible = False
        '
        'lblUpdate
        '
        Me.lblUpdate.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUpdate.ForeColor = System.Drawing.Color.LightGray
        Me.lblUpdate.Location = New System.Drawing.Point(9, 62)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(118, 37)
        Me.lblUpdate.TabIndex = 27
        Me.lblUpdate.Text = "システムの更新を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "行います。"
        Me.lblUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.CadetBlue
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(20, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 50)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "基本設定"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.CadetBlue
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(20, 134)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(160, 50)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "部署別マスタ設定"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'grpBasicSetUp
        '
        Me.grpBasicSetUp.BackColor = System.Drawing.Color.PowderBlue
        Me.grpBasicSetUp.Controls.Add(Me.Button5)
        Me.grpBasicSetUp.Controls.Add(Me.Button3)
        Me.grpBasicSetUp.Controls.Add(Me.Button1)
        Me.grpBasicSetUp.Controls.Add(Me.Button2)
        Me.grpBasicSetUp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpBasicSetUp.Location = New System.Drawing.Point(236, 185)
        Me.grpBasicSetUp.Name = "grpBasicSetUp"
        Me.grpBasicSetUp.Size = New System.Drawing.Size(200, 262)
        Me.grpBasicSetUp.TabIndex = 45
        Me.grpBasicSetUp.TabStop = False
        Me.grpBasicSetUp.Text = "基本設定等"
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.CadetBlue
        Me.Button5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button5.Location = New System.Drawing.Point(20, 190)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(160, 50)
        Me.Button5.TabIndex = 38
        Me.Button5.Text = "給料計算設定"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.CadetBlue
        Me.Button3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button3.Location = New System.Drawing.Point(20, 78)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(160, 50)
        Me.Button3.TabIndex = 36
        Me.Button3.Text = "手当・控除マスタ設定"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Khaki
        Me.Button4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button4.Location = New System.Drawing.Point(20, 78)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(160, 50)
        Me.Button4.TabIndex = 37
        Me.Button4.Text = "従業員マスタ"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'btnGetOldData
        '
        Me.btnGetOldData.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnGetOldData.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGetOldData.Location = New System.Drawing.Point(256, 453)
        Me.btnGetOldData.Name = "btnGetOldData"
        Me.btnGetOldData.Size = New System.Drawing.Size(160, 50)
        Me.btnGetOldData.TabIndex = 41
        Me.btnGetOldData.Text = "旧データ取り込み"
        Me.ToolTip1.SetToolTip(Me.btnGetOldData, "旧タイプのBS勤務pro・BS勤務無料版のデータを取り込みます。")
        Me.btnGetOldData.UseVisualStyleBackColor = False
        '
        'btnMkDataForChild
        '
        Me.btnMkDataForChild.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnMkDataForChild.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMkDataForChild.Location = New System.Drawing.Point(20, 134)
        Me.btnMkDataForChild.Name = "btnMkDataForChild"
        Me.btnMkDataForChild.Size = New System.Drawing.Size(160, 50)
        Me.btnMkDataForChild.TabIndex = 42
        Me.btnMkDataForChild.Text = "子機用データ書き出し"
        Me.ToolTip1.SetToolTip(Me.btnMkDataForChild, "旧タイプのBS勤務pro・BS勤務無料版のデータを取り込みます。")
        Me.btnMkDataForChild.UseVisualStyleBackColor = False
        '
        'linkChildDownlod
        '
        Me.linkChildDownlod.AutoSize = True
        Me.linkChildDownlod.Location = New System.Drawing.Point(17, 194)
        Me.linkChildDownlod.Name = "linkChildDownlod"
        Me.linkChildDownlod.Size = New System.Drawing.Size(165, 16)
        Me.linkChildDownlod.TabIndex = 44
        Me.linkChildDownlod.TabStop = True
        Me.linkChildDownlod.Text = "BS勤務子機ダウンロード"
        Me.ToolTip1.SetToolTip(Me.linkChildDownlod, "クリックすると子機バージョンをダウンロードできます")
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Khaki
        Me.Button6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6.Location = New System.Drawing.Point(20, 22)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(160, 50)
        Me.Button6.TabIndex = 39
        Me.Button6.Text = "カレンダー設定"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'grpDailySetUp
        '
        Me.grpDailySetUp.BackColor = System.Drawing.Color.LemonChiffon
        Me.grpDailySetUp.Controls.Add(Me.Button6)
        Me.grpDailySetUp.Controls.Add(Me.Button4)
        Me.grpDailySetUp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDailySetUp.Location = New System.Drawing.Point(236, 27)
        Me.grpDailySetUp.Name = "grpDailySetUp"
        Me.grpDailySetUp.Size = New System.Drawing.Size(200, 152)
        Me.grpDailySetUp.TabIndex = 46
        Me.grpDailySetUp.TabStop = False
        Me.grpDailySetUp.Text = "随時設定"
        '
        'grpData
        '
        Me.grpData.BackColor = System.Drawing.Color.SeaShell
        Me.grpData.Controls.Add(Me.Button10)
        Me.grpData.Controls.Add(Me.Button8)
        Me.grpData.Controls.Add(Me.Button11)
        Me.grpData.Controls.Add(Me.btnTodayStaff)
        Me.grpData.Controls.Add(Me.Button7)
        Me.grpData.Controls.Add(Me.btnSaralyList)
        Me.grpData.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpData.Location = New System.Drawing.Point(7, 27)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(200, 347)
        Me.grpData.TabIndex = 47
        Me.grpData.TabStop = False
        Me.grpData.Text = "データ表示・集計"
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.LightSalmon
        Me.Button10.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.Location = New System.Drawing.Point(20, 282)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(160, 46)
        Me.Button10.TabIndex = 43
        Me.Button10.Text = "期間給料一覧"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.LightSalmon
        Me.Button8.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button8.Location = New System.Drawing.Point(20, 178)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(160, 46)
        Me.Button8.TabIndex = 42
        Me.Button8.Text = "本日出勤一覧"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.LightSalmon
        Me.Button11.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button11.Location = New System.Drawing.Point(20, 22)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(160, 46)
        Me.Button11.TabIndex = 41
        Me.Button11.Text = "勤務表"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'btnTodayStaff
        '
        Me.btnTodayStaff.BackColor = System.Drawing.Color.LightSalmon
        Me.btnTodayStaff.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTodayStaff.Location = New System.Drawing.Point(20, 126)
        Me.btnTodayStaff.Name = "btnTodayStaff"
        Me.btnTodayStaff.Size = New System.Drawing.Size(160, 46)
        Me.btnTodayStaff.TabIndex = 40
        Me.btnTodayStaff.Text = "本日給料一覧"
        Me.btnTodayStaff.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.LightSalmon
        Me.Button7.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button7.Location = New System.Drawing.Point(20, 74)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(160, 46)
        Me.Button7.TabIndex = 39
        Me.Button7.Text = "タイムカード"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'btnSaralyList
        '
        Me.btnSaralyList.BackColor = System.Drawing.Color.LightSalmon
        Me.btnSaralyList.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSaralyList.Location = New System.Drawing.Point(20, 230)
        Me.btnSaralyList.Name = "btnSaralyList"
        Me.btnSaralyList.Size = New System.Drawing.Size(160, 46)
        Me.btnSaralyList.TabIndex = 37
        Me.btnSaralyList.Text = "給料一覧"
        Me.btnSaralyList.UseVisualStyleBackColor = False
        '
        'lstStaff
        '
        Me.lstStaff.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstStaff.FormattingEnabled = True
        Me.lstStaff.ItemHeight = 33
        Me.lstStaff.Location = New System.Drawing.Point(53, 135)
        Me.lstStaff.Name = "lstStaff"
        Me.lstStaff.ScrollAlwaysVisible = True
        Me.lstStaff.Size = New System.Drawing.Size(353, 301)
        Me.lstStaff.TabIndex = 48
        '
        'btnCheckCard
        '
        Me.btnCheckCard.BackColor = System.Drawing.Color.Snow
        Me.btnCheckCard.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCheckCard.Location = New System.Drawing.Point(427, 151)
        Me.btnCheckCard.Name = "btnCheckCard"
        Me.btnCheckCard.Size = New System.Drawing.Size(127, 50)
        Me.btnCheckCard.TabIndex = 40
        Me.btnCheckCard.Text = "打刻確認"
        Me.btnCheckCard.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button12.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button12.Location = New System.Drawing.Point(20, 22)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(160, 50)
        Me.Button12.TabIndex = 39
        Me.Button12.Text = "バックアップ"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button13.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button13.Location = New System.Drawing.Point(20, 78)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(160, 50)
        Me.Button13.TabIndex = 40
        Me.Button13.Text = "リカバリー"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'grpDataSetUp
        '
        Me.grpDataSetUp.BackColor = System.Drawing.Color.AliceBlue
        Me.grpDataSetUp.Controls.Add(Me.linkChildDownlod)
        Me.grpDataSetUp.Controls.Add(Me.btnGetFromChild)
        Me.grpDataSetUp.Controls.Add(Me.btnMkDataForChild)
        Me.grpDataSetUp.Controls.Add(Me.Button12)
        Me.grpDataSetUp.Controls.Add(Me.Button13)
        Me.grpDataSetUp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDataSetUp.Location = New System.Drawing.Point(7, 380)
        Me.grpDataSetUp.Name = "grpDataSetUp"
        Me.grpDataSetUp.Size = New System.Drawing.Size(200, 295)
        Me.grpDataSetUp.TabIndex = 49
        Me.grpDataSetUp.TabStop = False
        Me.grpDataSetUp.Text = "データ操作"
        '
        'btnGetFromChild
        '
        Me.btnGetFromChild.BackColor = System.Drawing.Color.PeachPuff
        Me.btnGetFromChild.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGetFromChild.Location = New System.Drawing.Point(20, 219)
        Me.btnGetFromChild.Name = "btnGetFromChild"
        Me.btnGetFromChild.Size = New System.Drawing.Size(160, 50)
        Me.btnGetFromChild.TabIndex = 43
        Me.btnGetFromChild.Text = "子機からの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データの取り込み"
        Me.btnGetFromChild.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(51, 80)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 21)
        Me.Label18.TabIndex = 454
        Me.Label18.Text = "部署"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(97, 80)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(309, 37)
        Me.cmbSection.TabIndex = 0
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.SeaShell
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.Font = New System.Drawing.Font("MS UI Gothic", 50.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTime.Location = New System.Drawing.Point(39, 137)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(501, 89)
        Me.lblTime.TabIndex = 456
        Me.lblTime.Text = "Label2"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("MS UI Gothic", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDate.Location = New System.Drawing.Point(45, 98)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(301, 39)
        Me.lblDate.TabIndex = 457
        Me.lblDate.Text = "Label3"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'btnRecordStart
        '
        Me.btnRecordStart.BackColor = System.Drawing.Color.IndianRed
        Me.btnRecordStart.Font = New System.Drawing.Font("MS UI Gothic", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRecordStart.Location = New System.Drawing.Point(39, 16)
        Me.btnRecordStart.Name = "btnRecordStart"
        Me.btnRecordStart.Size = New System.Drawing.Size(136, 58)
        Me.btnRecordStart.TabIndex = 458
        Me.btnRecordStart.Text = "出勤"
        Me.btnRecordStart.UseVisualStyleBackColor = False
        '
        'btnRecordEnd
        '
        Me.btnRecordEnd.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.btnRecordEnd.Font = New System.Drawing.Font("MS UI Gothic", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRecordEnd.Location = New System.Drawing.Point(220, 16)
        Me.btnRecordEnd.Name = "btnRecordEnd"
        Me.btnRecordEnd.Size = New System.Drawing.Size(136, 58)
        Me.btnRecordEnd.TabIndex = 459
        Me.btnRecordEnd.Text = "退勤"
        Me.btnRecordEnd.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(441, 12)
        Me.Label2.TabIndex = 460
        Me.Label2.Text = "※外出の際には退出、再入の際には出勤をクリックしてください。1日に何度でも外出できます。"
        '
        'linkHowTo
        '
        Me.linkHowTo.AutoSize = True
        Me.linkHowTo.Location = New System.Drawing.Point(12, 18)
        Me.linkHowTo.Name = "linkHowTo"
        Me.linkHowTo.Size = New System.Drawing.Size(94, 12)
        Me.linkHowTo.TabIndex = 1000
        Me.linkHowTo.TabStop = True
        Me.linkHowTo.Text = "オンラインマニュアル"
        '
        'lstUpdate
        '
        Me.lstUpdate.FormattingEnabled = True
        Me.lstUpdate.ItemHeight = 12
        Me.lstUpdate.Location = New System.Drawing.Point(236, 515)
        Me.lstUpdate.Name = "lstUpdate"
        Me.lstUpdate.Size = New System.Drawing.Size(195, 100)
        Me.lstUpdate.TabIndex = 1001
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(245, 620)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 1002
        Me.Label3.Text = "更新履歴"
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.btnGetOldData)
        Me.pnlMenu.Controls.Add(Me.grpDataSetUp)
        Me.pnlMenu.Controls.Add(Me.lstUpdate)
        Me.pnlMenu.Controls.Add(Me.grpData)
        Me.pnlMenu.Controls.Add(Me.grpDailySetUp)
        Me.pnlMenu.Controls.Add(Me.grpBasicSetUp)
        Me.pnlMenu.Controls.Add(Me.btnEnd)
        Me.pnlMenu.Controls.Add(Me.lblOffline)
        Me.pnlMenu.Controls.Add(Me.Label3)
        Me.pnlMenu.Location = New System.Drawing.Point(569, 2)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(443, 690)
        Me.pnlMenu.TabIndex = 1003
        '
        'pnlUpdate
        '
        Me.pnlUpdate.Controls.Add(Me.picUpdateDisbled)
        Me.pnlUpdate.Controls.Add(Me.lblUpdate)
        Me.pnlUpdate.Controls.Add(Me.picUpdate)
        Me.pnlUpdate.Location = New System.Drawing.Point(427, 18)
        Me.pnlUpdate.Name = "pnlUpdate"
        Me.pnlUpdate.Size = New System.Drawing.Size(136, 114)
        Me.pnlUpdate.TabIndex = 1004
        '
        'pnlSetTime
        '
        Me.pnlSetTime.Controls.Add(Me.Label2)
        Me.pnlSetTime.Controls.Add(Me.btnRecordEnd)
        Me.pnlSetTime.Controls.Add(Me.btnRecordStart)
        Me.pnlSetTime.Controls.Add(Me.lblTime)
        Me.pnlSetTime.Controls.Add(Me.lblDate)
        Me.pnlSetTime.Location = New System.Drawing.Point(17, 450)
        Me.pnlSetTime.Name = "pnlSetTime"
        Me.pnlSetTime.Size = New System.Drawing.Size(546, 235)
        Me.pnlSetTime.TabIndex = 1005
        '
        'picUpdateDisbled
        '
        Me.picUpdateDisbled.BackColor = System.Drawing.Color.Transparent
        Me.picUpdateDisbled.Enabled = False
        Me.picUpdateDisbled.Image = CType(resources.GetObject("picUpdateDisbled.Image"), System.Drawing.Image)
        Me.picUpdateDisbled.Location = New System.Drawing.Point(12, 3)
        Me.picUpdateDisbled.Name = "picUpdateDisbled"
        Me.picUpdateDisbled.Size = New System.Drawing.Size(72, 56)
        Me.picUpdateDisbled.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picUpdateDisbled.TabIndex = 29
        Me.picUpdateDisbled.TabStop = False
        '
        'picUpdate
        '
        Me.picUpdate.BackColor = System.Drawing.Color.Transparent
        Me.picUpdate.Enabled = False
        Me.picUpdate.Image = CType(resources.GetObject("picUpdate.Image"), System.Drawing.Image)
        Me.picUpdate.Location = New System.Drawing.Point(12, 3)
        Me.picUpdate.Name = "picUpdate"
        Me.picUpdate.Size = New System.Drawing.Size(72, 56)
        Me.picUpdate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picUpdate.TabIndex = 28
        Me.picUpdate.TabStop = False
        Me.picUpdate.Visible = False
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.SystemColors.Control
        Me.btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEnd.Image = CType(resources.GetObject("btnEnd.Image"), System.Drawing.Image)
        Me.btnEnd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEnd.Location = New System.Drawing.Point(346, 621)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(80, 48)
        Me.btnEnd.TabIndex = 999
        Me.btnEnd.Text = "　　　　　終了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1014, 697)
        Me.Controls.Add(Me.pnlSetTime)
        Me.Controls.Add(Me.pnlUpdate)
        Me.Controls.Add(Me.pnlMenu)
        Me.Controls.Add(Me.linkHowTo)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.btnCheckCard)
        Me.Controls.Add(Me.lstStaff)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Main"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.grpBasicSetUp.ResumeLayout(False)
        Me.grpDailySetUp.ResumeLayout(False)
        Me.grpData.ResumeLayout(False)
        Me.grpDataSetUp.ResumeLayout(False)
        Me.grpDataSetUp.PerformLayout()
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlMenu.PerformLayout()
        Me.pnlUpdate.ResumeLayout(False)
        Me.pnlSetTime.ResumeLayout(False)
        Me.pnlSetTime.PerformLayout()
        CType(Me.picUpdateDisbled, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
