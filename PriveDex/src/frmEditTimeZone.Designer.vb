<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTimeZone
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.nudSttMinute = New System.Windows.Forms.NumericUpDown
        Me.nudSttHour = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblHour = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Snow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(264, 101)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 36)
        Me.btnCancel.TabIndex = 284
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Snow
        Me.btnOK.Location = New System.Drawing.Point(100, 101)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 36)
        Me.btnOK.TabIndex = 283
        Me.btnOK.Text = "変更"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'nudSttMinute
        '
        Me.nudSttMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttMinute.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSttMinute.Location = New System.Drawing.Point(287, 28)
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
        Me.nudSttHour.Location = New System.Drawing.Point(190, 28)
        Me.nudSttHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudSttHour.Name = "nudSttHour"
        Me.nudSttHour.Size = New System.Drawing.Size(47, 22)
        Me.nudSttHour.TabIndex = 276
        Me.nudSttHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttHour.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(334, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 19)
        Me.Label13.TabIndex = 282
        Me.Label13.Text = "分"
        '
        'lblHour
        '
        Me.lblHour.Location = New System.Drawing.Point(237, 33)
        Me.lblHour.Name = "lblHour"
        Me.lblHour.Size = New System.Drawing.Size(44, 19)
        Me.lblHour.TabIndex = 280
        Me.lblHour.Text = "時"
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(106, 32)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(81, 19)
        Me.lblTitle.TabIndex = 277
        Me.lblTitle.Text = "開始時間"
        '
        'frmEditTimeZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.ClientSize = New System.Drawing.Size(473, 195)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudSttMinute)
        Me.Controls.Add(Me.nudSttHour)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblHour)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEditTimeZone"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "時間帯編集"
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents nudSttMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSttHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblHour As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
