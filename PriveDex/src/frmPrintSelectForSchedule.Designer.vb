<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintSelectForSchedule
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
        Me.btnPrintByStaff = New System.Windows.Forms.Button()
        Me.btnPrintByDate = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrintByStaff
        '
        Me.btnPrintByStaff.BackColor = System.Drawing.Color.RosyBrown
        Me.btnPrintByStaff.Location = New System.Drawing.Point(60, 113)
        Me.btnPrintByStaff.Name = "btnPrintByStaff"
        Me.btnPrintByStaff.Size = New System.Drawing.Size(176, 76)
        Me.btnPrintByStaff.TabIndex = 0
        Me.btnPrintByStaff.Text = "従業員別予定表"
        Me.btnPrintByStaff.UseVisualStyleBackColor = False
        '
        'btnPrintByDate
        '
        Me.btnPrintByDate.BackColor = System.Drawing.Color.RosyBrown
        Me.btnPrintByDate.Location = New System.Drawing.Point(60, 31)
        Me.btnPrintByDate.Name = "btnPrintByDate"
        Me.btnPrintByDate.Size = New System.Drawing.Size(176, 76)
        Me.btnPrintByDate.TabIndex = 1
        Me.btnPrintByDate.Text = "日付別予定表"
        Me.btnPrintByDate.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPrintByStaff)
        Me.GroupBox1.Controls.Add(Me.btnPrintByDate)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(296, 211)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "印刷"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnCSV)
        Me.GroupBox2.Location = New System.Drawing.Point(377, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(296, 211)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CSV"
        '
        'btnCSV
        '
        Me.btnCSV.BackColor = System.Drawing.Color.CadetBlue
        Me.btnCSV.Location = New System.Drawing.Point(60, 31)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(176, 76)
        Me.btnCSV.TabIndex = 1
        Me.btnCSV.Text = "予定表書き出し"
        Me.btnCSV.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.PeachPuff
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(437, 257)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(176, 76)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmPrintSelectForSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(722, 364)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmPrintSelectForSchedule"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷方法の選択"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPrintByStaff As System.Windows.Forms.Button
    Friend WithEvents btnPrintByDate As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
