<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectOutputType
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
		Me.rdoType1 = New System.Windows.Forms.RadioButton
		Me.rdoType2 = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.Snow
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(225, 167)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(103, 36)
		Me.btnCancel.TabIndex = 275
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.Color.Snow
		Me.btnOK.Location = New System.Drawing.Point(61, 167)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(103, 36)
		Me.btnOK.TabIndex = 274
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'rdoType1
		'
		Me.rdoType1.AutoSize = True
		Me.rdoType1.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.rdoType1.Location = New System.Drawing.Point(75, 46)
		Me.rdoType1.Name = "rdoType1"
		Me.rdoType1.Size = New System.Drawing.Size(234, 26)
		Me.rdoType1.TabIndex = 276
		Me.rdoType1.Text = "予定と打刻のデータだけ"
		Me.rdoType1.UseVisualStyleBackColor = True
		'
		'rdoType2
		'
		Me.rdoType2.AutoSize = True
		Me.rdoType2.Checked = True
		Me.rdoType2.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.rdoType2.Location = New System.Drawing.Point(75, 98)
		Me.rdoType2.Name = "rdoType2"
		Me.rdoType2.Size = New System.Drawing.Size(234, 26)
		Me.rdoType2.TabIndex = 277
		Me.rdoType2.TabStop = True
		Me.rdoType2.Text = "マスタ関係も含めて全て"
		Me.rdoType2.UseVisualStyleBackColor = True
		'
		'frmSelectOutputType
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.OldLace
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(389, 218)
		Me.ControlBox = False
		Me.Controls.Add(Me.rdoType2)
		Me.Controls.Add(Me.rdoType1)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "frmSelectOutputType"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "親機へのデータの書き出し"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents rdoType1 As System.Windows.Forms.RadioButton
	Friend WithEvents rdoType2 As System.Windows.Forms.RadioButton
End Class
