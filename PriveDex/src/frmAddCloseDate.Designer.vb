<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddCloseDate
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
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudSalaryDate = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.nudCloseDate = New System.Windows.Forms.NumericUpDown
        CType(Me.nudSalaryDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCloseDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Snow
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(225, 87)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(103, 36)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Snow
        Me.Button1.Location = New System.Drawing.Point(61, 87)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 36)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "追加"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(141, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "日"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(277, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 15)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "日"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(204, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 19)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "給料日"
        '
        'nudSalaryDate
        '
        Me.nudSalaryDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudSalaryDate.Location = New System.Drawing.Point(207, 46)
        Me.nudSalaryDate.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudSalaryDate.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSalaryDate.Name = "nudSalaryDate"
        Me.nudSalaryDate.Size = New System.Drawing.Size(64, 22)
        Me.nudSalaryDate.TabIndex = 17
        Me.nudSalaryDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSalaryDate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(68, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 19)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "勤務締め日"
        '
        'nudCloseDate
        '
        Me.nudCloseDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.nudCloseDate.Location = New System.Drawing.Point(71, 46)
        Me.nudCloseDate.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudCloseDate.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCloseDate.Name = "nudCloseDate"
        Me.nudCloseDate.Size = New System.Drawing.Size(64, 22)
        Me.nudCloseDate.TabIndex = 15
        Me.nudCloseDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudCloseDate.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmAddCloseDate
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.OldLace
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(389, 143)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.nudSalaryDate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.nudCloseDate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAddCloseDate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "締め日の追加"
        CType(Me.nudSalaryDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCloseDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudSalaryDate As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudCloseDate As System.Windows.Forms.NumericUpDown
End Class
