<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddRecordTime
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudSttMinute = New System.Windows.Forms.NumericUpDown
        Me.nudSttHour = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.btnRecordEnd = New System.Windows.Forms.Button
        Me.btnRecordStart = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpDate
        '
        Me.dtpDate.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtpDate.Location = New System.Drawing.Point(31, 43)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(192, 29)
        Me.dtpDate.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "打刻日"
        '
        'nudSttMinute
        '
        Me.nudSttMinute.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudSttMinute.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttMinute.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSttMinute.Location = New System.Drawing.Point(241, 95)
        Me.nudSttMinute.Maximum = New Decimal(New Integer() {55, 0, 0, 0})
        Me.nudSttMinute.Name = "nudSttMinute"
        Me.nudSttMinute.Size = New System.Drawing.Size(47, 29)
        Me.nudSttMinute.TabIndex = 263
        Me.nudSttMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttMinute.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'nudSttHour
        '
        Me.nudSttHour.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudSttHour.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSttHour.Location = New System.Drawing.Point(163, 95)
        Me.nudSttHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudSttHour.Name = "nudSttHour"
        Me.nudSttHour.Size = New System.Drawing.Size(47, 29)
        Me.nudSttHour.TabIndex = 261
        Me.nudSttHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSttHour.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(288, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 19)
        Me.Label13.TabIndex = 264
        Me.Label13.Text = "分"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(210, 100)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 19)
        Me.Label12.TabIndex = 262
        Me.Label12.Text = "時"
        '
        'btnRecordEnd
        '
        Me.btnRecordEnd.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.btnRecordEnd.Font = New System.Drawing.Font("MS UI Gothic", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRecordEnd.Location = New System.Drawing.Point(248, 159)
        Me.btnRecordEnd.Name = "btnRecordEnd"
        Me.btnRecordEnd.Size = New System.Drawing.Size(136, 58)
        Me.btnRecordEnd.TabIndex = 461
        Me.btnRecordEnd.Text = "退勤"
        Me.btnRecordEnd.UseVisualStyleBackColor = False
        '
        'btnRecordStart
        '
        Me.btnRecordStart.BackColor = System.Drawing.Color.IndianRed
        Me.btnRecordStart.Font = New System.Drawing.Font("MS UI Gothic", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRecordStart.Location = New System.Drawing.Point(67, 159)
        Me.btnRecordStart.Name = "btnRecordStart"
        Me.btnRecordStart.Size = New System.Drawing.Size(136, 58)
        Me.btnRecordStart.TabIndex = 460
        Me.btnRecordStart.Text = "出勤"
        Me.btnRecordStart.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Snow
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 12)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 36)
        Me.btnCancel.TabIndex = 462
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmAddRecordTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(451, 245)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRecordEnd)
        Me.Controls.Add(Me.btnRecordStart)
        Me.Controls.Add(Me.nudSttMinute)
        Me.Controls.Add(Me.nudSttHour)
        Me.Controls.Add(Me.dtpDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAddRecordTime"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "打刻の追加"
        CType(Me.nudSttMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSttHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudSttMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSttHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnRecordEnd As System.Windows.Forms.Button
    Friend WithEvents btnRecordStart As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
