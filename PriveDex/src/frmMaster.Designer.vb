<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaster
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnCustMaster = New System.Windows.Forms.Button
        Me.btnItemMaster = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.rdoSalaryItemType1 = New System.Windows.Forms.RadioButton
        Me.rdoSalaryItemType2 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.DataGridView1 = New PriveDex.ScrollDataGridView
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.GroupBox3.Controls.Add(Me.Button13)
        Me.GroupBox3.Controls.Add(Me.Button14)
        Me.GroupBox3.Controls.Add(Me.Button15)
        Me.GroupBox3.Controls.Add(Me.Button16)
        Me.GroupBox3.Location = New System.Drawing.Point(769, 157)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(81, 213)
        Me.GroupBox3.TabIndex = 248
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "表示順"
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.Snow
        Me.Button13.Location = New System.Drawing.Point(11, 161)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(53, 28)
        Me.Button13.TabIndex = 6
        Me.Button13.Text = "↓↓"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.Snow
        Me.Button14.Location = New System.Drawing.Point(11, 117)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(53, 28)
        Me.Button14.TabIndex = 5
        Me.Button14.Text = "↓"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.Snow
        Me.Button15.Location = New System.Drawing.Point(11, 73)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(53, 28)
        Me.Button15.TabIndex = 4
        Me.Button15.Text = "↑"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.Snow
        Me.Button16.Location = New System.Drawing.Point(11, 29)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(53, 28)
        Me.Button16.TabIndex = 3
        Me.Button16.Text = "↑↑"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.RosyBrown
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(611, 27)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(117, 35)
        Me.btnDelete.TabIndex = 247
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.CadetBlue
        Me.btnAdd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(335, 27)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(117, 35)
        Me.btnAdd.TabIndex = 246
        Me.btnAdd.Text = "新規追加"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnCustMaster
        '
        Me.btnCustMaster.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCustMaster.Location = New System.Drawing.Point(164, -15)
        Me.btnCustMaster.Name = "btnCustMaster"
        Me.btnCustMaster.Size = New System.Drawing.Size(130, 30)
        Me.btnCustMaster.TabIndex = 256
        Me.btnCustMaster.Text = "従業形態マスタ"
        Me.btnCustMaster.UseVisualStyleBackColor = True
        Me.btnCustMaster.Visible = False
        '
        'btnItemMaster
        '
        Me.btnItemMaster.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnItemMaster.Location = New System.Drawing.Point(16, -15)
        Me.btnItemMaster.Name = "btnItemMaster"
        Me.btnItemMaster.Size = New System.Drawing.Size(130, 30)
        Me.btnItemMaster.TabIndex = 255
        Me.btnItemMaster.Text = "手当・控除マスタ"
        Me.btnItemMaster.UseVisualStyleBackColor = True
        Me.btnItemMaster.Visible = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(775, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 243
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(312, -15)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(130, 30)
        Me.Button2.TabIndex = 270
        Me.Button2.Text = "勤務パターン"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'rdoSalaryItemType1
        '
        Me.rdoSalaryItemType1.AutoSize = True
        Me.rdoSalaryItemType1.Checked = True
        Me.rdoSalaryItemType1.Location = New System.Drawing.Point(33, 35)
        Me.rdoSalaryItemType1.Name = "rdoSalaryItemType1"
        Me.rdoSalaryItemType1.Size = New System.Drawing.Size(71, 20)
        Me.rdoSalaryItemType1.TabIndex = 271
        Me.rdoSalaryItemType1.TabStop = True
        Me.rdoSalaryItemType1.Text = "手当て"
        Me.rdoSalaryItemType1.UseVisualStyleBackColor = True
        '
        'rdoSalaryItemType2
        '
        Me.rdoSalaryItemType2.AutoSize = True
        Me.rdoSalaryItemType2.Location = New System.Drawing.Point(120, 35)
        Me.rdoSalaryItemType2.Name = "rdoSalaryItemType2"
        Me.rdoSalaryItemType2.Size = New System.Drawing.Size(58, 20)
        Me.rdoSalaryItemType2.TabIndex = 272
        Me.rdoSalaryItemType2.Text = "控除"
        Me.rdoSalaryItemType2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 459)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(726, 16)
        Me.Label1.TabIndex = 273
        Me.Label1.Text = "課税対象・課税控除にチェックを入れると基本給にその手当や控除を加算・減算したものが課税対象額となります。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 482)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(546, 16)
        Me.Label2.TabIndex = 274
        Me.Label2.Text = "毎回摘要にチェックを入れるとその項目の手当や控除が出勤回数ごとに適用されます。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 545)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(506, 14)
        Me.Label3.TabIndex = 275
        Me.Label3.Text = "交通費該当にチェックを入れると上記の課税対象は無視して10万円までを非課税とします。"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 68)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(735, 381)
        Me.DataGridView1.TabIndex = 244
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 508)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(832, 16)
        Me.Label4.TabIndex = 276
        Me.Label4.Text = "時給・日給の人の交通費は毎回摘要になってなくても出勤毎に加算されます。(月給の場合だけ交通費は毎回摘要を無視します。)"
        '
        'frmMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(872, 568)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdoSalaryItemType2)
        Me.Controls.Add(Me.rdoSalaryItemType1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btnCustMaster)
        Me.Controls.Add(Me.btnItemMaster)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMaster"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmMaster"
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As PriveDex.ScrollDataGridView
    Friend WithEvents btnCustMaster As System.Windows.Forms.Button
    Friend WithEvents btnItemMaster As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents rdoSalaryItemType1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSalaryItemType2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
