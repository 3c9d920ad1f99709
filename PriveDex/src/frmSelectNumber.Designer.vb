<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectNumber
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
		Me.nudMain = New System.Windows.Forms.NumericUpDown
		Me.lblUnit = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.ｂｔｎOK = New System.Windows.Forms.Button
		Me.lblTitle = New System.Windows.Forms.Label
		CType(Me.nudMain, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'nudMain
		'
		Me.nudMain.Font = New System.Drawing.Font("MS UI Gothic", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.nudMain.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.nudMain.Location = New System.Drawing.Point(129, 56)
		Me.nudMain.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.nudMain.Name = "nudMain"
		Me.nudMain.Size = New System.Drawing.Size(120, 34)
		Me.nudMain.TabIndex = 0
		Me.nudMain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.nudMain.Value = New Decimal(New Integer() {3, 0, 0, 0})
		'
		'lblUnit
		'
		Me.lblUnit.AutoSize = True
		Me.lblUnit.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblUnit.Location = New System.Drawing.Point(255, 60)
		Me.lblUnit.Name = "lblUnit"
		Me.lblUnit.Size = New System.Drawing.Size(94, 30)
		Me.lblUnit.TabIndex = 1
		Me.lblUnit.Text = "Label1"
		Me.lblUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.Snow
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(329, 147)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(89, 36)
		Me.btnCancel.TabIndex = 6
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'ｂｔｎOK
		'
		Me.ｂｔｎOK.BackColor = System.Drawing.Color.Snow
		Me.ｂｔｎOK.Location = New System.Drawing.Point(143, 147)
		Me.ｂｔｎOK.Name = "ｂｔｎOK"
		Me.ｂｔｎOK.Size = New System.Drawing.Size(89, 36)
		Me.ｂｔｎOK.TabIndex = 5
		Me.ｂｔｎOK.Text = "OK"
		Me.ｂｔｎOK.UseVisualStyleBackColor = False
		'
		'lblTitle
		'
		Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblTitle.Location = New System.Drawing.Point(22, 9)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.Size = New System.Drawing.Size(491, 29)
		Me.lblTitle.TabIndex = 4
		Me.lblTitle.Text = "Label1"
		'
		'frmSelectNumber
		'
		Me.AcceptButton = Me.ｂｔｎOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.OldLace
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(560, 233)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.ｂｔｎOK)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.lblUnit)
		Me.Controls.Add(Me.nudMain)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmSelectNumber"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "数値選択"
		CType(Me.nudMain, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents nudMain As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblUnit As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents ｂｔｎOK As System.Windows.Forms.Button
	Friend WithEvents lblTitle As System.Windows.Forms.Label
End Class
