<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectInputSection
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
        Me.btnGetAsNewSection = New System.Windows.Forms.Button
        Me.btnGetForSelectedSection = New System.Windows.Forms.Button
        Me.lstSection = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gold
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(425, 536)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(247, 68)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnGetAsNewSection
        '
        Me.btnGetAsNewSection.BackColor = System.Drawing.Color.PaleTurquoise
        Me.btnGetAsNewSection.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGetAsNewSection.Location = New System.Drawing.Point(425, 104)
        Me.btnGetAsNewSection.Name = "btnGetAsNewSection"
        Me.btnGetAsNewSection.Size = New System.Drawing.Size(247, 156)
        Me.btnGetAsNewSection.TabIndex = 6
        Me.btnGetAsNewSection.Text = "新規部署のデータ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "として取り込む"
        Me.btnGetAsNewSection.UseVisualStyleBackColor = False
        '
        'btnGetForSelectedSection
        '
        Me.btnGetForSelectedSection.BackColor = System.Drawing.Color.SandyBrown
        Me.btnGetForSelectedSection.Font = New System.Drawing.Font("MS UI Gothic", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnGetForSelectedSection.Location = New System.Drawing.Point(12, 510)
        Me.btnGetForSelectedSection.Name = "btnGetForSelectedSection"
        Me.btnGetForSelectedSection.Size = New System.Drawing.Size(307, 94)
        Me.btnGetForSelectedSection.TabIndex = 5
        Me.btnGetForSelectedSection.Text = "選択した部署のデータ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "として取り込む"
        Me.btnGetForSelectedSection.UseVisualStyleBackColor = False
        '
        'lstSection
        '
        Me.lstSection.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstSection.FormattingEnabled = True
        Me.lstSection.ItemHeight = 33
        Me.lstSection.Location = New System.Drawing.Point(12, 104)
        Me.lstSection.Name = "lstSection"
        Me.lstSection.Size = New System.Drawing.Size(307, 400)
        Me.lstSection.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "取込みファイルに記載されている部署名"
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.txtName.Location = New System.Drawing.Point(27, 46)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(363, 31)
        Me.txtName.TabIndex = 9
        '
        'frmSelectInputSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(697, 647)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnGetAsNewSection)
        Me.Controls.Add(Me.btnGetForSelectedSection)
        Me.Controls.Add(Me.lstSection)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(7, 6, 7, 6)
        Me.Name = "frmSelectInputSection"
        Me.Text = "取込み店舗の選択"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnGetAsNewSection As System.Windows.Forms.Button
    Friend WithEvents btnGetForSelectedSection As System.Windows.Forms.Button
    Friend WithEvents lstSection As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
End Class
