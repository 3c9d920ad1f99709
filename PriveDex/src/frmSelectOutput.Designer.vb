<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectOutput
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
		Me.lstSection = New System.Windows.Forms.ListBox
		Me.btnOutForSection = New System.Windows.Forms.Button
		Me.btnOutAsSection = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lstSection
		'
		Me.lstSection.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lstSection.FormattingEnabled = True
		Me.lstSection.ItemHeight = 33
		Me.lstSection.Location = New System.Drawing.Point(39, 29)
		Me.lstSection.Name = "lstSection"
		Me.lstSection.Size = New System.Drawing.Size(277, 367)
		Me.lstSection.TabIndex = 0
		'
		'btnOutForSection
		'
		Me.btnOutForSection.BackColor = System.Drawing.Color.LightSeaGreen
		Me.btnOutForSection.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnOutForSection.Location = New System.Drawing.Point(39, 427)
		Me.btnOutForSection.Name = "btnOutForSection"
		Me.btnOutForSection.Size = New System.Drawing.Size(277, 68)
		Me.btnOutForSection.TabIndex = 1
		Me.btnOutForSection.Text = "子機データを作成"
		Me.btnOutForSection.UseVisualStyleBackColor = False
		'
		'btnOutAsSection
		'
		Me.btnOutAsSection.BackColor = System.Drawing.Color.LightSteelBlue
		Me.btnOutAsSection.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnOutAsSection.Location = New System.Drawing.Point(352, 95)
		Me.btnOutAsSection.Name = "btnOutAsSection"
		Me.btnOutAsSection.Size = New System.Drawing.Size(247, 182)
		Me.btnOutAsSection.TabIndex = 2
		Me.btnOutAsSection.Text = "子機データとして" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "書き出す"
		Me.btnOutAsSection.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.Color.Gold
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.btnCancel.Location = New System.Drawing.Point(352, 427)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(247, 68)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'frmSelectOutput
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.SeaShell
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(637, 560)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOutAsSection)
		Me.Controls.Add(Me.btnOutForSection)
		Me.Controls.Add(Me.lstSection)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmSelectOutput"
		Me.Text = "frmSelectOutput"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents lstSection As System.Windows.Forms.ListBox
	Friend WithEvents btnOutForSection As System.Windows.Forms.Button
	Friend WithEvents btnOutAsSection As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
