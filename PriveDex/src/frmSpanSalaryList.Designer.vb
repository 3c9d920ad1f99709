<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpanSalaryList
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.btnCSV = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.lstStaff = New System.Windows.Forms.ListBox
        Me.chkIndicateStaff = New System.Windows.Forms.CheckBox
        Me.txtYearFrom = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtMonthFrom = New System.Windows.Forms.TextBox
        Me.txtMonthTo = New System.Windows.Forms.TextBox
        Me.txtYearTo = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnReDraw = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grdMain = New PriveDex.ScrollDataGridView
        Me.chkSumByStaff = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 484
        Me.Label2.Text = "表示部署選択"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(12, 33)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 23)
        Me.cmbSection.TabIndex = 483
        '
        'btnCSV
        '
        Me.btnCSV.BackColor = System.Drawing.Color.CadetBlue
        Me.btnCSV.Location = New System.Drawing.Point(816, 22)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(99, 42)
        Me.btnCSV.TabIndex = 481
        Me.btnCSV.Text = "CSV出力"
        Me.btnCSV.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(206, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 15)
        Me.Label1.TabIndex = 489
        Me.Label1.Text = "タイムカード画面で確定した給料だけが表示されます。"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(931, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 485
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lstStaff
        '
        Me.lstStaff.FormattingEnabled = True
        Me.lstStaff.ItemHeight = 15
        Me.lstStaff.Location = New System.Drawing.Point(16, 142)
        Me.lstStaff.Name = "lstStaff"
        Me.lstStaff.Size = New System.Drawing.Size(153, 544)
        Me.lstStaff.TabIndex = 490
        '
        'chkIndicateStaff
        '
        Me.chkIndicateStaff.AutoSize = True
        Me.chkIndicateStaff.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkIndicateStaff.Location = New System.Drawing.Point(16, 120)
        Me.chkIndicateStaff.Name = "chkIndicateStaff"
        Me.chkIndicateStaff.Size = New System.Drawing.Size(146, 16)
        Me.chkIndicateStaff.TabIndex = 491
        Me.chkIndicateStaff.Text = "非表示の社員も表示する"
        Me.chkIndicateStaff.UseVisualStyleBackColor = True
        '
        'txtYearFrom
        '
        Me.txtYearFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYearFrom.Location = New System.Drawing.Point(112, 31)
        Me.txtYearFrom.MaxLength = 4
        Me.txtYearFrom.Name = "txtYearFrom"
        Me.txtYearFrom.Size = New System.Drawing.Size(48, 22)
        Me.txtYearFrom.TabIndex = 492
        Me.txtYearFrom.Text = "2222"
        Me.txtYearFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 493
        Me.Label3.Text = "年"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(216, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 15)
        Me.Label4.TabIndex = 495
        Me.Label4.Text = "月～"
        '
        'txtMonthFrom
        '
        Me.txtMonthFrom.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMonthFrom.Location = New System.Drawing.Point(187, 31)
        Me.txtMonthFrom.MaxLength = 2
        Me.txtMonthFrom.Name = "txtMonthFrom"
        Me.txtMonthFrom.Size = New System.Drawing.Size(30, 22)
        Me.txtMonthFrom.TabIndex = 494
        Me.txtMonthFrom.Text = "22"
        Me.txtMonthFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMonthTo
        '
        Me.txtMonthTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMonthTo.Location = New System.Drawing.Point(333, 30)
        Me.txtMonthTo.MaxLength = 2
        Me.txtMonthTo.Name = "txtMonthTo"
        Me.txtMonthTo.Size = New System.Drawing.Size(30, 22)
        Me.txtMonthTo.TabIndex = 498
        Me.txtMonthTo.Text = "22"
        Me.txtMonthTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtYearTo
        '
        Me.txtYearTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYearTo.Location = New System.Drawing.Point(258, 30)
        Me.txtYearTo.MaxLength = 4
        Me.txtYearTo.Name = "txtYearTo"
        Me.txtYearTo.Size = New System.Drawing.Size(48, 22)
        Me.txtYearTo.TabIndex = 496
        Me.txtYearTo.Text = "2222"
        Me.txtYearTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(362, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 15)
        Me.Label5.TabIndex = 499
        Me.Label5.Text = "月"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(305, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 15)
        Me.Label6.TabIndex = 497
        Me.Label6.Text = "年"
        '
        'btnReDraw
        '
        Me.btnReDraw.BackColor = System.Drawing.Color.MintCream
        Me.btnReDraw.Location = New System.Drawing.Point(479, 21)
        Me.btnReDraw.Name = "btnReDraw"
        Me.btnReDraw.Size = New System.Drawing.Size(92, 34)
        Me.btnReDraw.TabIndex = 500
        Me.btnReDraw.Text = "再表示"
        Me.btnReDraw.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.PeachPuff
        Me.btnNext.Location = New System.Drawing.Point(385, 23)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 31)
        Me.btnNext.TabIndex = 502
        Me.btnNext.Text = "次の期間"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.PeachPuff
        Me.btnPre.Location = New System.Drawing.Point(13, 23)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 31)
        Me.btnPre.TabIndex = 501
        Me.btnPre.Text = "前の期間"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPre)
        Me.GroupBox1.Controls.Add(Me.btnNext)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.btnReDraw)
        Me.GroupBox1.Controls.Add(Me.txtYearFrom)
        Me.GroupBox1.Controls.Add(Me.txtMonthTo)
        Me.GroupBox1.Controls.Add(Me.txtMonthFrom)
        Me.GroupBox1.Controls.Add(Me.txtYearTo)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(186, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(604, 64)
        Me.GroupBox1.TabIndex = 503
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "集計期間"
        '
        'grdMain
        '
        Me.grdMain.AllowUserToAddRows = False
        Me.grdMain.AllowUserToDeleteRows = False
        Me.grdMain.AllowUserToOrderColumns = True
        Me.grdMain.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.grdMain.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.grdMain.Location = New System.Drawing.Point(186, 100)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.RowHeadersVisible = False
        Me.grdMain.RowTemplate.Height = 21
        Me.grdMain.Size = New System.Drawing.Size(791, 588)
        Me.grdMain.TabIndex = 482
        '
        'chkSumByStaff
        '
        Me.chkSumByStaff.AutoSize = True
        Me.chkSumByStaff.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkSumByStaff.Location = New System.Drawing.Point(16, 68)
        Me.chkSumByStaff.Name = "chkSumByStaff"
        Me.chkSumByStaff.Size = New System.Drawing.Size(173, 28)
        Me.chkSumByStaff.TabIndex = 504
        Me.chkSumByStaff.Text = "従業員別集計"
        Me.chkSumByStaff.UseVisualStyleBackColor = True
        '
        'frmSpanSalaryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(1018, 701)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkSumByStaff)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkIndicateStaff)
        Me.Controls.Add(Me.lstStaff)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.grdMain)
        Me.Controls.Add(Me.btnCSV)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSpanSalaryList"
        Me.ShowInTaskbar = False
        Me.Text = "期間給料一覧"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents grdMain As ScrollDataGridView
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstStaff As System.Windows.Forms.ListBox
    Friend WithEvents chkIndicateStaff As System.Windows.Forms.CheckBox
    Friend WithEvents txtYearFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMonthFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtMonthTo As System.Windows.Forms.TextBox
    Friend WithEvents txtYearTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnReDraw As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSumByStaff As System.Windows.Forms.CheckBox
End Class
