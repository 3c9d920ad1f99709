<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheduleByHour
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
        Me.btnClose = New System.Windows.Forms.Button
        Me.dtpSelectedDate = New System.Windows.Forms.DateTimePicker
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.pictGraph = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.lblWD = New System.Windows.Forms.Label
        Me.grdShift = New PriveDex.ScrollDataGridView
        CType(Me.pictGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdShift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(929, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 456
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'dtpSelectedDate
        '
        Me.dtpSelectedDate.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtpSelectedDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.dtpSelectedDate.Location = New System.Drawing.Point(331, 3)
        Me.dtpSelectedDate.Name = "dtpSelectedDate"
        Me.dtpSelectedDate.Size = New System.Drawing.Size(188, 29)
        Me.dtpSelectedDate.TabIndex = 457
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.Khaki
        Me.btnNext.Location = New System.Drawing.Point(635, 6)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 31)
        Me.btnNext.TabIndex = 459
        Me.btnNext.Text = "次の日"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.Khaki
        Me.btnPre.Location = New System.Drawing.Point(237, 3)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 31)
        Me.btnPre.TabIndex = 458
        Me.btnPre.Text = "前の日"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'pictGraph
        '
        Me.pictGraph.BackColor = System.Drawing.Color.MediumBlue
        Me.pictGraph.Location = New System.Drawing.Point(12, 375)
        Me.pictGraph.Name = "pictGraph"
        Me.pictGraph.Size = New System.Drawing.Size(992, 307)
        Me.pictGraph.TabIndex = 461
        Me.pictGraph.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 463
        Me.Label2.Text = "表示部署選択"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.FormattingEnabled = True
        Me.cmbSection.Location = New System.Drawing.Point(102, 8)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(121, 20)
        Me.cmbSection.TabIndex = 462
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnUpdate.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUpdate.Location = New System.Drawing.Point(784, 4)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 35)
        Me.btnUpdate.TabIndex = 464
        Me.btnUpdate.Text = "更新"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'lblWD
        '
        Me.lblWD.BackColor = System.Drawing.Color.White
        Me.lblWD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWD.Font = New System.Drawing.Font("MS UI Gothic", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblWD.Location = New System.Drawing.Point(526, 3)
        Me.lblWD.Name = "lblWD"
        Me.lblWD.Size = New System.Drawing.Size(100, 29)
        Me.lblWD.TabIndex = 465
        Me.lblWD.Text = "Label1"
        Me.lblWD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grdShift
        '
        Me.grdShift.AllowUserToAddRows = False
        Me.grdShift.AllowUserToDeleteRows = False
        Me.grdShift.AllowUserToOrderColumns = True
        Me.grdShift.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Azure
        Me.grdShift.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdShift.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdShift.Location = New System.Drawing.Point(12, 52)
        Me.grdShift.Name = "grdShift"
        Me.grdShift.RowHeadersVisible = False
        Me.grdShift.RowTemplate.Height = 21
        Me.grdShift.Size = New System.Drawing.Size(992, 317)
        Me.grdShift.TabIndex = 460
        '
        'frmScheduleByHour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaShell
        Me.ClientSize = New System.Drawing.Size(1016, 690)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWD)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSection)
        Me.Controls.Add(Me.pictGraph)
        Me.Controls.Add(Me.grdShift)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.dtpSelectedDate)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmScheduleByHour"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "時間帯別勤務予定表"
        CType(Me.pictGraph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdShift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents dtpSelectedDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents grdShift As PriveDex.ScrollDataGridView
    Friend WithEvents pictGraph As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents lblWD As System.Windows.Forms.Label
End Class
