<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetUp
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetUp))
        Me.btnOK = New System.Windows.Forms.Button
        Me.tbcSetup = New System.Windows.Forms.TabControl
        Me.tbpGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.lblDayChange = New System.Windows.Forms.Label
        Me.tbDayChange = New System.Windows.Forms.TrackBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtPass2 = New System.Windows.Forms.TextBox
        Me.txtPass1 = New System.Windows.Forms.TextBox
        Me.chkUsePass = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.grpBackUp = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.txtBacUpFolder = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtTel = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtBuill = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPref = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtPost = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lstPaperSize = New System.Windows.Forms.ListBox
        Me.Label752 = New System.Windows.Forms.Label
        Me.lstPrinterName = New System.Windows.Forms.ListBox
        Me.Label748 = New System.Windows.Forms.Label
        Me.lstPrinterTray = New System.Windows.Forms.ListBox
        Me.Label749 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label22 = New System.Windows.Forms.Label
        Me.chkWithData = New System.Windows.Forms.CheckBox
        Me.btnChangeDB = New System.Windows.Forms.Button
        Me.lstDBNew = New System.Windows.Forms.ListBox
        Me.lstDBOrigin = New System.Windows.Forms.ListBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.tbcSetup.SuspendLayout()
        Me.tbpGeneral.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.tbDayChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpBackUp.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.CadetBlue
        Me.btnOK.Location = New System.Drawing.Point(352, 648)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(136, 45)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'tbcSetup
        '
        Me.tbcSetup.Controls.Add(Me.tbpGeneral)
        Me.tbcSetup.Controls.Add(Me.TabPage1)
        Me.tbcSetup.Controls.Add(Me.TabPage2)
        Me.tbcSetup.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tbcSetup.Location = New System.Drawing.Point(12, 18)
        Me.tbcSetup.Name = "tbcSetup"
        Me.tbcSetup.SelectedIndex = 0
        Me.tbcSetup.Size = New System.Drawing.Size(807, 624)
        Me.tbcSetup.TabIndex = 2
        '
        'tbpGeneral
        '
        Me.tbpGeneral.BackColor = System.Drawing.Color.Linen
        Me.tbpGeneral.Controls.Add(Me.GroupBox15)
        Me.tbpGeneral.Controls.Add(Me.GroupBox1)
        Me.tbpGeneral.Controls.Add(Me.grpBackUp)
        Me.tbpGeneral.Controls.Add(Me.txtName)
        Me.tbpGeneral.Controls.Add(Me.Label11)
        Me.tbpGeneral.Controls.Add(Me.Label10)
        Me.tbpGeneral.Controls.Add(Me.txtFax)
        Me.tbpGeneral.Controls.Add(Me.Label9)
        Me.tbpGeneral.Controls.Add(Me.txtTel)
        Me.tbpGeneral.Controls.Add(Me.Label8)
        Me.tbpGeneral.Controls.Add(Me.txtBuill)
        Me.tbpGeneral.Controls.Add(Me.Label7)
        Me.tbpGeneral.Controls.Add(Me.txtAddr)
        Me.tbpGeneral.Controls.Add(Me.Label6)
        Me.tbpGeneral.Controls.Add(Me.txtCity)
        Me.tbpGeneral.Controls.Add(Me.Label5)
        Me.tbpGeneral.Controls.Add(Me.txtPref)
        Me.tbpGeneral.Controls.Add(Me.Label4)
        Me.tbpGeneral.Controls.Add(Me.Button1)
        Me.tbpGeneral.Controls.Add(Me.txtPost)
        Me.tbpGeneral.Controls.Add(Me.Label1)
        Me.tbpGeneral.Location = New System.Drawing.Point(4, 26)
        Me.tbpGeneral.Name = "tbpGeneral"
        Me.tbpGeneral.Size = New System.Drawing.Size(799, 594)
        Me.tbpGeneral.TabIndex = 2
        Me.tbpGeneral.Text = "基本情報"
        Me.tbpGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.Label29)
        Me.GroupBox15.Controls.Add(Me.Label28)
        Me.GroupBox15.Controls.Add(Me.lblDayChange)
        Me.GroupBox15.Controls.Add(Me.tbDayChange)
        Me.GroupBox15.Location = New System.Drawing.Point(397, 250)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(357, 154)
        Me.GroupBox15.TabIndex = 110
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "日付変更時間"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(16, 94)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(324, 43)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "出勤退勤などがこの時間をまたぐと" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "正常に計算できない場合がありま" & _
            "す。"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(117, 66)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(223, 18)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "時を日付の切り替えとします。"
        '
        'lblDayChange
        '
        Me.lblDayChange.BackColor = System.Drawing.Color.White
        Me.lblDayChange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDayChange.Location = New System.Drawing.Point(61, 66)
        Me.lblDayChange.Name = "lblDayChange"
        Me.lblDayChange.Size = New System.Drawing.Size(50, 22)
        Me.lblDayChange.TabIndex = 1
        Me.lblDayChange.Text = "0"
        Me.lblDayChange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDayChange
        '
        Me.tbDayChange.Location = New System.Drawing.Point(6, 22)
        Me.tbDayChange.Maximum = 23
        Me.tbDayChange.Name = "tbDayChange"
        Me.tbDayChange.Size = New System.Drawing.Size(334, 42)
        Me.tbDayChange.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtPass2)
        Me.GroupBox1.Controls.Add(Me.txtPass1)
        Me.GroupBox1.Controls.Add(Me.chkUsePass)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 410)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(732, 172)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ログインパスワード"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(190, 141)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(129, 20)
        Me.CheckBox1.TabIndex = 29
        Me.CheckBox1.Text = "パスワードを見る"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(385, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(295, 59)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "新しくパスワードを設定する場合やパスワードを変更する場合だけご記入ください。"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(110, 51)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(570, 17)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "パスワードを使うとタイムカード以外の機能はパスワードを入力しないと使えなくなり" & _
            "ます。"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPass2
        '
        Me.txtPass2.Location = New System.Drawing.Point(180, 112)
        Me.txtPass2.Name = "txtPass2"
        Me.txtPass2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass2.Size = New System.Drawing.Size(189, 23)
        Me.txtPass2.TabIndex = 25
        '
        'txtPass1
        '
        Me.txtPass1.Location = New System.Drawing.Point(180, 83)
        Me.txtPass1.Name = "txtPass1"
        Me.txtPass1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass1.Size = New System.Drawing.Size(189, 23)
        Me.txtPass1.TabIndex = 1
        '
        'chkUsePass
        '
        Me.chkUsePass.AutoSize = True
        Me.chkUsePass.Location = New System.Drawing.Point(6, 28)
        Me.chkUsePass.Name = "chkUsePass"
        Me.chkUsePass.Size = New System.Drawing.Size(127, 20)
        Me.chkUsePass.TabIndex = 0
        Me.chkUsePass.Text = "パスワードを使う"
        Me.chkUsePass.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 115)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 16)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "上記パスワードの確認"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 86)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 16)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "新しいパスワード"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpBackUp
        '
        Me.grpBackUp.Controls.Add(Me.Label19)
        Me.grpBackUp.Controls.Add(Me.Button3)
        Me.grpBackUp.Controls.Add(Me.txtBacUpFolder)
        Me.grpBackUp.Controls.Add(Me.Label18)
        Me.grpBackUp.Location = New System.Drawing.Point(22, 249)
        Me.grpBackUp.Name = "grpBackUp"
        Me.grpBackUp.Size = New System.Drawing.Size(369, 155)
        Me.grpBackUp.TabIndex = 22
        Me.grpBackUp.TabStop = False
        Me.grpBackUp.Text = "バックアップ"
        Me.grpBackUp.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 96)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(342, 32)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "指定したフォルダのプロパティーで読み取り専用属性の" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを外しておいてください。"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.PeachPuff
        Me.Button3.Location = New System.Drawing.Point(173, 30)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 20
        Me.Button3.Text = "参照"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'txtBacUpFolder
        '
        Me.txtBacUpFolder.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBacUpFolder.Location = New System.Drawing.Point(14, 59)
        Me.txtBacUpFolder.Name = "txtBacUpFolder"
        Me.txtBacUpFolder.Size = New System.Drawing.Size(305, 23)
        Me.txtBacUpFolder.TabIndex = 19
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(19, 33)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(138, 16)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "バックアップ先フォルダ"
        '
        'txtName
        '
        Me.txtName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtName.Location = New System.Drawing.Point(115, 220)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(357, 23)
        Me.txtName.TabIndex = 17
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(37, 223)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "社名"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(297, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(297, 14)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "検索するためには7ケタの郵便番号を入力してください"
        '
        'txtFax
        '
        Me.txtFax.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFax.Location = New System.Drawing.Point(115, 191)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(133, 23)
        Me.txtFax.TabIndex = 14
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(37, 194)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 16)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "FAX番号"
        '
        'txtTel
        '
        Me.txtTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel.Location = New System.Drawing.Point(115, 162)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(133, 23)
        Me.txtTel.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(37, 165)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "電話番号"
        '
        'txtBuill
        '
        Me.txtBuill.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBuill.Location = New System.Drawing.Point(115, 133)
        Me.txtBuill.Name = "txtBuill"
        Me.txtBuill.Size = New System.Drawing.Size(357, 23)
        Me.txtBuill.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(37, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "ビル名等"
        '
        'txtAddr
        '
        Me.txtAddr.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAddr.Location = New System.Drawing.Point(115, 104)
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.Size = New System.Drawing.Size(357, 23)
        Me.txtAddr.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(37, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "住所"
        '
        'txtCity
        '
        Me.txtCity.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCity.Location = New System.Drawing.Point(115, 75)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(133, 23)
        Me.txtCity.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(37, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "市町村"
        '
        'txtPref
        '
        Me.txtPref.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtPref.Location = New System.Drawing.Point(115, 46)
        Me.txtPref.Name = "txtPref"
        Me.txtPref.Size = New System.Drawing.Size(100, 23)
        Me.txtPref.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "都道府県"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.PeachPuff
        Me.Button1.Location = New System.Drawing.Point(230, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(51, 29)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "〒"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtPost
        '
        Me.txtPost.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPost.Location = New System.Drawing.Point(115, 17)
        Me.txtPost.Name = "txtPost"
        Me.txtPost.Size = New System.Drawing.Size(100, 23)
        Me.txtPost.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(37, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "郵便番号"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Linen
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.LinkLabel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(799, 594)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "郵便番号・プリンター"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstPaperSize)
        Me.GroupBox2.Controls.Add(Me.Label752)
        Me.GroupBox2.Controls.Add(Me.lstPrinterName)
        Me.GroupBox2.Controls.Add(Me.Label748)
        Me.GroupBox2.Controls.Add(Me.lstPrinterTray)
        Me.GroupBox2.Controls.Add(Me.Label749)
        Me.GroupBox2.Location = New System.Drawing.Point(22, 263)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(719, 254)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "帳票印刷用プリンター設定"
        '
        'lstPaperSize
        '
        Me.lstPaperSize.FormattingEnabled = True
        Me.lstPaperSize.ItemHeight = 16
        Me.lstPaperSize.Location = New System.Drawing.Point(482, 54)
        Me.lstPaperSize.Name = "lstPaperSize"
        Me.lstPaperSize.Size = New System.Drawing.Size(176, 164)
        Me.lstPaperSize.TabIndex = 27
        '
        'Label752
        '
        Me.Label752.AutoSize = True
        Me.Label752.Location = New System.Drawing.Point(491, 36)
        Me.Label752.Name = "Label752"
        Me.Label752.Size = New System.Drawing.Size(78, 16)
        Me.Label752.TabIndex = 28
        Me.Label752.Text = "用紙サイズ"
        '
        'lstPrinterName
        '
        Me.lstPrinterName.FormattingEnabled = True
        Me.lstPrinterName.ItemHeight = 16
        Me.lstPrinterName.Location = New System.Drawing.Point(26, 54)
        Me.lstPrinterName.Name = "lstPrinterName"
        Me.lstPrinterName.Size = New System.Drawing.Size(176, 164)
        Me.lstPrinterName.TabIndex = 23
        '
        'Label748
        '
        Me.Label748.AutoSize = True
        Me.Label748.Location = New System.Drawing.Point(35, 36)
        Me.Label748.Name = "Label748"
        Me.Label748.Size = New System.Drawing.Size(81, 16)
        Me.Label748.TabIndex = 24
        Me.Label748.Text = "プリンター名"
        '
        'lstPrinterTray
        '
        Me.lstPrinterTray.FormattingEnabled = True
        Me.lstPrinterTray.ItemHeight = 16
        Me.lstPrinterTray.Location = New System.Drawing.Point(256, 54)
        Me.lstPrinterTray.Name = "lstPrinterTray"
        Me.lstPrinterTray.Size = New System.Drawing.Size(176, 164)
        Me.lstPrinterTray.TabIndex = 25
        '
        'Label749
        '
        Me.Label749.AutoSize = True
        Me.Label749.Location = New System.Drawing.Point(265, 36)
        Me.Label749.Name = "Label749"
        Me.Label749.Size = New System.Drawing.Size(43, 16)
        Me.Label749.TabIndex = 26
        Me.Label749.Text = "トレイ"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(261, 167)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(443, 58)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "1時間ほどかかる場合がありますので、ボタンをクリックしてからしばらく放置しておい" & _
            "てください。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(261, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(413, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "上記でダウンロードしたファイルを解凍してから取り込んでください。"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.PeachPuff
        Me.Button2.Location = New System.Drawing.Point(83, 117)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(165, 56)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "ファイル取り込み"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(387, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "下のリンクをクリックして、全国一括をダウンロードしてください。"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(80, 68)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(357, 16)
        Me.LinkLabel1.TabIndex = 0
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.post.japanpost.jp/zipcode/dl/kogaki.html"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Linen
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.chkWithData)
        Me.TabPage2.Controls.Add(Me.btnChangeDB)
        Me.TabPage2.Controls.Add(Me.lstDBNew)
        Me.TabPage2.Controls.Add(Me.lstDBOrigin)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(799, 594)
        Me.TabPage2.TabIndex = 4
        Me.TabPage2.Text = "データベース"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label22.Location = New System.Drawing.Point(95, 325)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(595, 153)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = resources.GetString("Label22.Text")
        '
        'chkWithData
        '
        Me.chkWithData.AutoSize = True
        Me.chkWithData.Checked = True
        Me.chkWithData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWithData.Location = New System.Drawing.Point(319, 199)
        Me.chkWithData.Name = "chkWithData"
        Me.chkWithData.Size = New System.Drawing.Size(140, 20)
        Me.chkWithData.TabIndex = 3
        Me.chkWithData.Text = "データ内容も同期"
        Me.chkWithData.UseVisualStyleBackColor = True
        '
        'btnChangeDB
        '
        Me.btnChangeDB.BackColor = System.Drawing.SystemColors.Control
        Me.btnChangeDB.Location = New System.Drawing.Point(319, 114)
        Me.btnChangeDB.Name = "btnChangeDB"
        Me.btnChangeDB.Size = New System.Drawing.Size(133, 54)
        Me.btnChangeDB.TabIndex = 2
        Me.btnChangeDB.Text = "->変更->"
        Me.btnChangeDB.UseVisualStyleBackColor = False
        '
        'lstDBNew
        '
        Me.lstDBNew.FormattingEnabled = True
        Me.lstDBNew.ItemHeight = 16
        Me.lstDBNew.Location = New System.Drawing.Point(480, 80)
        Me.lstDBNew.Name = "lstDBNew"
        Me.lstDBNew.Size = New System.Drawing.Size(228, 196)
        Me.lstDBNew.TabIndex = 1
        '
        'lstDBOrigin
        '
        Me.lstDBOrigin.Enabled = False
        Me.lstDBOrigin.FormattingEnabled = True
        Me.lstDBOrigin.ItemHeight = 16
        Me.lstDBOrigin.Location = New System.Drawing.Point(70, 80)
        Me.lstDBOrigin.Name = "lstDBOrigin"
        Me.lstDBOrigin.Size = New System.Drawing.Size(228, 196)
        Me.lstDBOrigin.TabIndex = 0
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(498, 61)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(177, 16)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "新しく使用するデータベース"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(80, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(176, 16)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "現在使用中のデータベース"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(322, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(497, 41)
        Me.Label17.TabIndex = 4
        '
        'SetUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(831, 698)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbcSetup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetUp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SetUp"
        Me.tbcSetup.ResumeLayout(False)
        Me.tbpGeneral.ResumeLayout(False)
        Me.tbpGeneral.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.tbDayChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpBackUp.ResumeLayout(False)
        Me.grpBackUp.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tbcSetup As System.Windows.Forms.TabControl
    Friend WithEvents tbpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtPost As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtBuill As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAddr As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPref As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtBacUpFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents grpBackUp As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPass2 As System.Windows.Forms.TextBox
    Friend WithEvents txtPass1 As System.Windows.Forms.TextBox
    Friend WithEvents chkUsePass As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstPaperSize As System.Windows.Forms.ListBox
    Friend WithEvents Label752 As System.Windows.Forms.Label
    Friend WithEvents lstPrinterName As System.Windows.Forms.ListBox
    Friend WithEvents Label748 As System.Windows.Forms.Label
    Friend WithEvents lstPrinterTray As System.Windows.Forms.ListBox
    Friend WithEvents Label749 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnChangeDB As System.Windows.Forms.Button
    Friend WithEvents lstDBNew As System.Windows.Forms.ListBox
    Friend WithEvents lstDBOrigin As System.Windows.Forms.ListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkWithData As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblDayChange As System.Windows.Forms.Label
    Friend WithEvents tbDayChange As System.Windows.Forms.TrackBar
End Class
