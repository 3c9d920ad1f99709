<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaralyList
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbSection = New System.Windows.Forms.ComboBox()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblIndicateDate = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnPre = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnPrintRecipt = New System.Windows.Forms.Button()
        Me.chkEachPrint = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblBrind = New System.Windows.Forms.Label()
        Me.grdTotal = New PriveDex.ScrollDataGridView()
        Me.grdMain = New PriveDex.ScrollDataGridView()
        Me.grdMikakutei = New PriveDex.ScrollDataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTotalSalaly = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.grdTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMikakutei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 473
        Me.Label2.Text = "表示部署選択"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(116, 6)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 23)
        Me.cmbSection.TabIndex = 472
        '
        'btnCSV
        '
        Me.btnCSV.BackColor = System.Drawing.Color.CadetBlue
        Me.btnCSV.Location = New System.Drawing.Point(709, 1)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(134, 31)
        Me.btnCSV.TabIndex = 467
        Me.btnCSV.Text = "CSV出力"
        Me.btnCSV.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(931, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 474
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblIndicateDate
        '
        Me.lblIndicateDate.BackColor = System.Drawing.Color.White
        Me.lblIndicateDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndicateDate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIndicateDate.Location = New System.Drawing.Point(355, 7)
        Me.lblIndicateDate.Name = "lblIndicateDate"
        Me.lblIndicateDate.Size = New System.Drawing.Size(236, 20)
        Me.lblIndicateDate.TabIndex = 477
        Me.lblIndicateDate.Text = "2012年12月12日～2013年12月12日"
        Me.lblIndicateDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.PeachPuff
        Me.btnNext.Location = New System.Drawing.Point(597, 1)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 31)
        Me.btnNext.TabIndex = 476
        Me.btnNext.Text = "次の締め"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.PeachPuff
        Me.btnPre.Location = New System.Drawing.Point(261, 1)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 31)
        Me.btnPre.TabIndex = 475
        Me.btnPre.Text = "前の締め"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(443, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 15)
        Me.Label1.TabIndex = 478
        Me.Label1.Text = "タイムカード画面で確定した給料だけが表示されます。"
        '
        'btnPrintRecipt
        '
        Me.btnPrintRecipt.BackColor = System.Drawing.Color.RosyBrown
        Me.btnPrintRecipt.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPrintRecipt.Location = New System.Drawing.Point(20, 6)
        Me.btnPrintRecipt.Name = "btnPrintRecipt"
        Me.btnPrintRecipt.Size = New System.Drawing.Size(143, 37)
        Me.btnPrintRecipt.TabIndex = 479
        Me.btnPrintRecipt.Text = "給料明細一括印刷"
        Me.btnPrintRecipt.UseVisualStyleBackColor = False
        '
        'chkEachPrint
        '
        Me.chkEachPrint.AutoSize = True
        Me.chkEachPrint.Location = New System.Drawing.Point(203, 15)
        Me.chkEachPrint.Name = "chkEachPrint"
        Me.chkEachPrint.Size = New System.Drawing.Size(213, 19)
        Me.chkEachPrint.TabIndex = 480
        Me.chkEachPrint.Text = "明細は1枚に一人ずつ印刷する"
        Me.chkEachPrint.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 52)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(994, 641)
        Me.TabControl1.TabIndex = 482
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grdTotal)
        Me.TabPage1.Controls.Add(Me.grdMain)
        Me.TabPage1.Controls.Add(Me.chkEachPrint)
        Me.TabPage1.Controls.Add(Me.btnPrintRecipt)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(986, 612)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "確定給料"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.lblTotalSalaly)
        Me.TabPage2.Controls.Add(Me.grdMikakutei)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(986, 612)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "未確定給料"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lblBrind
        '
        Me.lblBrind.Location = New System.Drawing.Point(176, 48)
        Me.lblBrind.Name = "lblBrind"
        Me.lblBrind.Size = New System.Drawing.Size(830, 26)
        Me.lblBrind.TabIndex = 483
        '
        'grdTotal
        '
        Me.grdTotal.AllowUserToAddRows = False
        Me.grdTotal.AllowUserToDeleteRows = False
        Me.grdTotal.AllowUserToOrderColumns = True
        Me.grdTotal.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.grdTotal.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdTotal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTotal.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdTotal.Location = New System.Drawing.Point(6, 49)
        Me.grdTotal.Name = "grdTotal"
        Me.grdTotal.RowHeadersVisible = False
        Me.grdTotal.RowTemplate.Height = 21
        Me.grdTotal.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdTotal.Size = New System.Drawing.Size(965, 58)
        Me.grdTotal.TabIndex = 481
        '
        'grdMain
        '
        Me.grdMain.AllowUserToAddRows = False
        Me.grdMain.AllowUserToDeleteRows = False
        Me.grdMain.AllowUserToOrderColumns = True
        Me.grdMain.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Azure
        Me.grdMain.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.grdMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdMain.Location = New System.Drawing.Point(6, 106)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.RowHeadersVisible = False
        Me.grdMain.RowTemplate.Height = 21
        Me.grdMain.Size = New System.Drawing.Size(965, 528)
        Me.grdMain.TabIndex = 470
        '
        'grdMikakutei
        '
        Me.grdMikakutei.AllowUserToAddRows = False
        Me.grdMikakutei.AllowUserToDeleteRows = False
        Me.grdMikakutei.AllowUserToOrderColumns = True
        Me.grdMikakutei.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Azure
        Me.grdMikakutei.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.grdMikakutei.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMikakutei.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdMikakutei.Location = New System.Drawing.Point(6, 42)
        Me.grdMikakutei.Name = "grdMikakutei"
        Me.grdMikakutei.RowHeadersVisible = False
        Me.grdMikakutei.RowTemplate.Height = 21
        Me.grdMikakutei.Size = New System.Drawing.Size(965, 492)
        Me.grdMikakutei.TabIndex = 471
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(20, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 23)
        Me.Label6.TabIndex = 473
        Me.Label6.Text = "未確定合計人件費"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalSalaly
        '
        Me.lblTotalSalaly.BackColor = System.Drawing.Color.Snow
        Me.lblTotalSalaly.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalSalaly.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTotalSalaly.Location = New System.Drawing.Point(163, 10)
        Me.lblTotalSalaly.Name = "lblTotalSalaly"
        Me.lblTotalSalaly.Size = New System.Drawing.Size(129, 23)
        Me.lblTotalSalaly.TabIndex = 472
        Me.lblTotalSalaly.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmSaralyList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(1012, 731)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblBrind)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblIndicateDate)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.btnCSV)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSaralyList"
        Me.ShowInTaskbar = False
        Me.Text = "給料一覧"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grdTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMikakutei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents grdMain As PriveDex.ScrollDataGridView
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents lblIndicateDate As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPrintRecipt As System.Windows.Forms.Button
    Friend WithEvents chkEachPrint As System.Windows.Forms.CheckBox
    Friend WithEvents grdTotal As ScrollDataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblBrind As System.Windows.Forms.Label
    Friend WithEvents grdMikakutei As ScrollDataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTotalSalaly As System.Windows.Forms.Label
End Class
