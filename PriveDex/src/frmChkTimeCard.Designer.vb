<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChkTimeCard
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grdTimeCard = New System.Windows.Forms.DataGridView()
        Me.btnPre = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.lblIndicateDate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.grdTimeCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(628, 12)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 34)
        Me.btnClose.TabIndex = 245
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'grdTimeCard
        '
        Me.grdTimeCard.AllowUserToAddRows = False
        Me.grdTimeCard.AllowUserToDeleteRows = False
        Me.grdTimeCard.AllowUserToResizeColumns = False
        Me.grdTimeCard.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Linen
        Me.grdTimeCard.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdTimeCard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTimeCard.Location = New System.Drawing.Point(12, 52)
        Me.grdTimeCard.Name = "grdTimeCard"
        Me.grdTimeCard.RowHeadersVisible = False
        Me.grdTimeCard.RowTemplate.Height = 21
        Me.grdTimeCard.Size = New System.Drawing.Size(693, 599)
        Me.grdTimeCard.TabIndex = 0
        '
        'btnPre
        '
        Me.btnPre.BackColor = System.Drawing.Color.Snow
        Me.btnPre.Location = New System.Drawing.Point(12, 9)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(88, 40)
        Me.btnPre.TabIndex = 247
        Me.btnPre.Text = "前の締め"
        Me.btnPre.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.Color.Snow
        Me.btnNext.Location = New System.Drawing.Point(372, 9)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(88, 40)
        Me.btnNext.TabIndex = 248
        Me.btnNext.Text = "次の締め"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'lblIndicateDate
        '
        Me.lblIndicateDate.BackColor = System.Drawing.Color.White
        Me.lblIndicateDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndicateDate.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIndicateDate.Location = New System.Drawing.Point(106, 15)
        Me.lblIndicateDate.Name = "lblIndicateDate"
        Me.lblIndicateDate.Size = New System.Drawing.Size(260, 29)
        Me.lblIndicateDate.TabIndex = 249
        Me.lblIndicateDate.Text = "2012年12月12日～2013年12月12日"
        Me.lblIndicateDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 665)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(670, 24)
        Me.Label1.TabIndex = 258
        Me.Label1.Text = "部門別マスタ設定で「外出・再入の際は前後で時間を丸める」のチェックを外している場合はそれ" & _
            "ぞれの実労が実際とは丸め部分で異なります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ここでは労働" & _
            "時間のおかしなものをチェックするために表示しています。"
        '
        'frmChkTimeCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.ClientSize = New System.Drawing.Size(715, 703)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblIndicateDate)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPre)
        Me.Controls.Add(Me.grdTimeCard)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmChkTimeCard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タイムカードの確認"
        CType(Me.grdTimeCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grdTimeCard As System.Windows.Forms.DataGridView
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblIndicateDate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
