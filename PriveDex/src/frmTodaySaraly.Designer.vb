<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTodaySaraly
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dtpSalesDate = New System.Windows.Forms.DateTimePicker
        Me.btnNextDaySales = New System.Windows.Forms.Button
        Me.btnCSV = New System.Windows.Forms.Button
        Me.btnPreDaySales = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.grdMain = New PriveDex.ScrollDataGridView
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpSalesDate
        '
        Me.dtpSalesDate.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtpSalesDate.Location = New System.Drawing.Point(264, 23)
        Me.dtpSalesDate.Name = "dtpSalesDate"
        Me.dtpSalesDate.Size = New System.Drawing.Size(174, 26)
        Me.dtpSalesDate.TabIndex = 316
        '
        'btnNextDaySales
        '
        Me.btnNextDaySales.BackColor = System.Drawing.Color.Khaki
        Me.btnNextDaySales.Location = New System.Drawing.Point(444, 18)
        Me.btnNextDaySales.Name = "btnNextDaySales"
        Me.btnNextDaySales.Size = New System.Drawing.Size(90, 38)
        Me.btnNextDaySales.TabIndex = 315
        Me.btnNextDaySales.Text = "次の日"
        Me.btnNextDaySales.UseVisualStyleBackColor = False
        '
        'btnCSV
        '
        Me.btnCSV.BackColor = System.Drawing.Color.CadetBlue
        Me.btnCSV.Location = New System.Drawing.Point(694, 13)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(134, 49)
        Me.btnCSV.TabIndex = 313
        Me.btnCSV.Text = "CSV出力"
        Me.btnCSV.UseVisualStyleBackColor = False
        '
        'btnPreDaySales
        '
        Me.btnPreDaySales.BackColor = System.Drawing.Color.Khaki
        Me.btnPreDaySales.Location = New System.Drawing.Point(168, 18)
        Me.btnPreDaySales.Name = "btnPreDaySales"
        Me.btnPreDaySales.Size = New System.Drawing.Size(90, 38)
        Me.btnPreDaySales.TabIndex = 463
        Me.btnPreDaySales.Text = "前の日"
        Me.btnPreDaySales.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 465
        Me.Label2.Text = "表示部署選択"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(12, 37)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 23)
        Me.cmbSection.TabIndex = 464
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = Global.PriveDex.My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(902, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 466
        Me.btnClose.UseVisualStyleBackColor = False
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
        Me.grdMain.Location = New System.Drawing.Point(12, 75)
        Me.grdMain.Name = "grdMain"
        Me.grdMain.RowHeadersVisible = False
        Me.grdMain.RowTemplate.Height = 21
        Me.grdMain.Size = New System.Drawing.Size(965, 588)
        Me.grdMain.TabIndex = 462
        '
        'frmTodaySaraly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(989, 678)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.btnPreDaySales)
        Me.Controls.Add(Me.grdMain)
        Me.Controls.Add(Me.dtpSalesDate)
        Me.Controls.Add(Me.btnNextDaySales)
        Me.Controls.Add(Me.btnCSV)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmTodaySaraly"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "本日給料一覧"
        CType(Me.grdMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpSalesDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnNextDaySales As System.Windows.Forms.Button
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents grdMain As PriveDex.ScrollDataGridView
    Friend WithEvents btnPreDaySales As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
