<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintSelectForTimeCard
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnPrintMeisai = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCSVTimeCard = New System.Windows.Forms.Button()
        Me.btnCanecel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.btnPrintMeisai)
        Me.GroupBox1.Location = New System.Drawing.Point(38, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(221, 309)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "印刷"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.RosyBrown
        Me.Button2.Location = New System.Drawing.Point(16, 199)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(176, 76)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "打刻データ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "＆" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "給料明細"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.RosyBrown
        Me.Button1.Location = New System.Drawing.Point(16, 117)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(176, 76)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "打刻データ"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btnPrintMeisai
        '
        Me.btnPrintMeisai.BackColor = System.Drawing.Color.RosyBrown
        Me.btnPrintMeisai.Location = New System.Drawing.Point(16, 35)
        Me.btnPrintMeisai.Name = "btnPrintMeisai"
        Me.btnPrintMeisai.Size = New System.Drawing.Size(176, 76)
        Me.btnPrintMeisai.TabIndex = 3
        Me.btnPrintMeisai.Text = "給料明細"
        Me.btnPrintMeisai.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnCSVTimeCard)
        Me.GroupBox2.Location = New System.Drawing.Point(332, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(221, 201)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "CSV"
        '
        'btnCSVTimeCard
        '
        Me.btnCSVTimeCard.BackColor = System.Drawing.Color.CadetBlue
        Me.btnCSVTimeCard.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCSVTimeCard.Location = New System.Drawing.Point(17, 35)
        Me.btnCSVTimeCard.Name = "btnCSVTimeCard"
        Me.btnCSVTimeCard.Size = New System.Drawing.Size(176, 76)
        Me.btnCSVTimeCard.TabIndex = 4
        Me.btnCSVTimeCard.Text = "タイムカード"
        Me.btnCSVTimeCard.UseVisualStyleBackColor = False
        '
        'btnCanecel
        '
        Me.btnCanecel.BackColor = System.Drawing.Color.PeachPuff
        Me.btnCanecel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCanecel.Location = New System.Drawing.Point(349, 235)
        Me.btnCanecel.Name = "btnCanecel"
        Me.btnCanecel.Size = New System.Drawing.Size(176, 76)
        Me.btnCanecel.TabIndex = 2
        Me.btnCanecel.Text = "キャンセル"
        Me.btnCanecel.UseVisualStyleBackColor = False
        '
        'frmPrintSelectForTimeCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.btnCanecel
        Me.ClientSize = New System.Drawing.Size(607, 344)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCanecel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmPrintSelectForTimeCard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷選択"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrintMeisai As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCSVTimeCard As System.Windows.Forms.Button
    Friend WithEvents btnCanecel As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
