<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewAutoBalance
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.nudSttMinute = New System.Windows.Forms.NumericUpDown
        Me.nudSttHour = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.nudABMinute = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudABMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Snow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(229, 142)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 36)
        Me.btnCancel.TabIndex = 284
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Snow
        Me.btnOK.Location = New System.Drawing.Point(65, 142)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 36)
        Me.btnOK.TabIndex = 283
        Me.btnOK.Text = "追加"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'nudSttMinute
        '
        Me.nudSttMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttMinute.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSttMinute.Location = New System.Drawing.Point(242, 39)
        Me.nudSttMinute.Maximum = New Decimal(New Integer() {55, 0, 0, 0})
        Me.nudSttMinute.Name = "nudSttMinute"
        Me.nudSttMinute.Size = New System.Drawing.Size(47, 22)
        Me.nudSttMinute.TabIndex = 281
        Me.nudSttMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttMinute.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudSttHour
        '
        Me.nudSttHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttHour.Location = New System.Drawing.Point(152, 39)
        Me.nudSttHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudSttHour.Name = "nudSttHour"
        Me.nudSttHour.Size = New System.Drawing.Size(47, 22)
        Me.nudSttHour.TabIndex = 276
        Me.nudSttHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttHour.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(289, 44)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 19)
        Me.Label13.TabIndex = 282
        Me.Label13.Text = "分"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(199, 44)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 19)
        Me.Label12.TabIndex = 280
        Me.Label12.Text = "時間"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(65, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 19)
        Me.Label11.TabIndex = 277
        Me.Label11.Text = "判断時間"
        '
        'nudABMinute
        '
        Me.nudABMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudABMinute.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudABMinute.Location = New System.Drawing.Point(152, 67)
        Me.nudABMinute.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudABMinute.Name = "nudABMinute"
        Me.nudABMinute.Size = New System.Drawing.Size(47, 22)
        Me.nudABMinute.TabIndex = 285
        Me.nudABMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudABMinute.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(199, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 19)
        Me.Label1.TabIndex = 286
        Me.Label1.Text = "分"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(65, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 19)
        Me.Label2.TabIndex = 287
        Me.Label2.Text = "差引時間"
        '
        'frmNewAutoBalance
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(396, 210)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nudABMinute)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudSttMinute)
        Me.Controls.Add(Me.nudSttHour)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmNewAutoBalance"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新規自動差引時間"
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudABMinute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents nudSttMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSttHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudABMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
