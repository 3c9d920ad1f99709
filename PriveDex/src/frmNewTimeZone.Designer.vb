<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewTimeZone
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
        Me.nudSttMinute = New System.Windows.Forms.NumericUpDown
        Me.cmbUpPat = New System.Windows.Forms.ComboBox
        Me.nudSttHour = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtUpValue = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtTimeZoneName = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudSttMinute
        '
        Me.nudSttMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttMinute.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSttMinute.Location = New System.Drawing.Point(252, 40)
        Me.nudSttMinute.Maximum = New Decimal(New Integer() {55, 0, 0, 0})
        Me.nudSttMinute.Name = "nudSttMinute"
        Me.nudSttMinute.Size = New System.Drawing.Size(47, 22)
        Me.nudSttMinute.TabIndex = 2
        Me.nudSttMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttMinute.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'cmbUpPat
        '
        Me.cmbUpPat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUpPat.FormattingEnabled = True
        Me.cmbUpPat.Location = New System.Drawing.Point(178, 67)
        Me.cmbUpPat.Name = "cmbUpPat"
        Me.cmbUpPat.Size = New System.Drawing.Size(78, 23)
        Me.cmbUpPat.TabIndex = 3
        '
        'nudSttHour
        '
        Me.nudSttHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttHour.Location = New System.Drawing.Point(178, 40)
        Me.nudSttHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudSttHour.Name = "nudSttHour"
        Me.nudSttHour.Size = New System.Drawing.Size(47, 22)
        Me.nudSttHour.TabIndex = 1
        Me.nudSttHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttHour.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(91, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 19)
        Me.Label7.TabIndex = 267
        Me.Label7.Text = "割増パターン"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(91, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 19)
        Me.Label9.TabIndex = 264
        Me.Label9.Text = "割増値"
        '
        'txtUpValue
        '
        Me.txtUpValue.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUpValue.Location = New System.Drawing.Point(178, 96)
        Me.txtUpValue.MaxLength = 2
        Me.txtUpValue.Name = "txtUpValue"
        Me.txtUpValue.Size = New System.Drawing.Size(49, 22)
        Me.txtUpValue.TabIndex = 4
        Me.txtUpValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(91, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 19)
        Me.Label10.TabIndex = 262
        Me.Label10.Text = "時間帯名"
        '
        'txtTimeZoneName
        '
        Me.txtTimeZoneName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTimeZoneName.Location = New System.Drawing.Point(178, 12)
        Me.txtTimeZoneName.MaxLength = 10
        Me.txtTimeZoneName.Name = "txtTimeZoneName"
        Me.txtTimeZoneName.Size = New System.Drawing.Size(132, 22)
        Me.txtTimeZoneName.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(299, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 19)
        Me.Label13.TabIndex = 271
        Me.Label13.Text = "分"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(225, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 19)
        Me.Label12.TabIndex = 269
        Me.Label12.Text = "時"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(91, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 19)
        Me.Label11.TabIndex = 266
        Me.Label11.Text = "開始時間"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Snow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(255, 143)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 36)
        Me.btnCancel.TabIndex = 273
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Snow
        Me.btnOK.Location = New System.Drawing.Point(91, 143)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 36)
        Me.btnOK.TabIndex = 272
        Me.btnOK.Text = "追加"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'frmNewTimeZone
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 205)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudSttMinute)
        Me.Controls.Add(Me.cmbUpPat)
        Me.Controls.Add(Me.nudSttHour)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtUpValue)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtTimeZoneName)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmNewTimeZone"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新規時間帯"
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nudSttMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbUpPat As System.Windows.Forms.ComboBox
    Friend WithEvents nudSttHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUpValue As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtTimeZoneName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
