<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Me.grpSend = New System.Windows.Forms.GroupBox()
        Me.SndButton = New System.Windows.Forms.Button()
        Me.SndTextBox = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpRecv = New System.Windows.Forms.GroupBox()
        Me.RcvTextBox = New System.Windows.Forms.TextBox()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.cmbPortName = New System.Windows.Forms.ComboBox()
        Me.grpSetting = New System.Windows.Forms.GroupBox()
        Me.cmbHandShake = New System.Windows.Forms.ComboBox()
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox()
        Me.ConnectButton = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpSend.SuspendLayout()
        Me.grpRecv.SuspendLayout()
        Me.grpSetting.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSend
        '
        Me.grpSend.Controls.Add(Me.SndButton)
        Me.grpSend.Controls.Add(Me.SndTextBox)
        Me.grpSend.Location = New System.Drawing.Point(8, 66)
        Me.grpSend.Name = "grpSend"
        Me.grpSend.Size = New System.Drawing.Size(258, 54)
        Me.grpSend.TabIndex = 0
        Me.grpSend.TabStop = False
        Me.grpSend.Text = "送信データ"
        '
        'SndButton
        '
        Me.SndButton.Location = New System.Drawing.Point(128, 13)
        Me.SndButton.Name = "SndButton"
        Me.SndButton.Size = New System.Drawing.Size(112, 24)
        Me.SndButton.TabIndex = 5
        Me.SndButton.Text = "送信"
        Me.SndButton.UseVisualStyleBackColor = True
        '
        'SndTextBox
        '
        Me.SndTextBox.AcceptsReturn = True
        Me.SndTextBox.Location = New System.Drawing.Point(8, 16)
        Me.SndTextBox.Multiline = True
        Me.SndTextBox.Name = "SndTextBox"
        Me.SndTextBox.Size = New System.Drawing.Size(104, 22)
        Me.SndTextBox.TabIndex = 4
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(492, 103)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "停止"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(492, 74)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "開始"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'grpRecv
        '
        Me.grpRecv.Controls.Add(Me.RcvTextBox)
        Me.grpRecv.Location = New System.Drawing.Point(8, 146)
        Me.grpRecv.Name = "grpRecv"
        Me.grpRecv.Size = New System.Drawing.Size(440, 87)
        Me.grpRecv.TabIndex = 1
        Me.grpRecv.TabStop = False
        Me.grpRecv.Text = "受信データ"
        '
        'RcvTextBox
        '
        Me.RcvTextBox.AcceptsReturn = True
        Me.RcvTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.RcvTextBox.Location = New System.Drawing.Point(10, 18)
        Me.RcvTextBox.Multiline = True
        Me.RcvTextBox.Name = "RcvTextBox"
        Me.RcvTextBox.ReadOnly = True
        Me.RcvTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.RcvTextBox.Size = New System.Drawing.Size(422, 59)
        Me.RcvTextBox.TabIndex = 6
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(492, 164)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(112, 24)
        Me.ExitButton.TabIndex = 7
        Me.ExitButton.Text = "終了"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'cmbPortName
        '
        Me.cmbPortName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPortName.FormattingEnabled = True
        Me.cmbPortName.Location = New System.Drawing.Point(16, 16)
        Me.cmbPortName.Name = "cmbPortName"
        Me.cmbPortName.Size = New System.Drawing.Size(96, 20)
        Me.cmbPortName.TabIndex = 0
        '
        'grpSetting
        '
        Me.grpSetting.Controls.Add(Me.cmbHandShake)
        Me.grpSetting.Controls.Add(Me.cmbBaudRate)
        Me.grpSetting.Controls.Add(Me.cmbPortName)
        Me.grpSetting.Location = New System.Drawing.Point(8, 12)
        Me.grpSetting.Name = "grpSetting"
        Me.grpSetting.Size = New System.Drawing.Size(440, 48)
        Me.grpSetting.TabIndex = 3
        Me.grpSetting.TabStop = False
        Me.grpSetting.Text = "シリアルポート設定"
        '
        'cmbHandShake
        '
        Me.cmbHandShake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHandShake.FormattingEnabled = True
        Me.cmbHandShake.Location = New System.Drawing.Point(256, 16)
        Me.cmbHandShake.Name = "cmbHandShake"
        Me.cmbHandShake.Size = New System.Drawing.Size(176, 20)
        Me.cmbHandShake.TabIndex = 2
        '
        'cmbBaudRate
        '
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.FormattingEnabled = True
        Me.cmbBaudRate.Location = New System.Drawing.Point(128, 16)
        Me.cmbBaudRate.Name = "cmbBaudRate"
        Me.cmbBaudRate.Size = New System.Drawing.Size(112, 20)
        Me.cmbBaudRate.TabIndex = 1
        '
        'ConnectButton
        '
        Me.ConnectButton.Location = New System.Drawing.Point(492, 20)
        Me.ConnectButton.Name = "ConnectButton"
        Me.ConnectButton.Size = New System.Drawing.Size(112, 24)
        Me.ConnectButton.TabIndex = 3
        Me.ConnectButton.Text = "接続"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(18, 255)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(600, 300)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(492, 199)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 24)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "試験"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"1000", "2000", "3000"})
        Me.ComboBox1.Location = New System.Drawing.Point(339, 77)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(62, 20)
        Me.ComboBox1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(280, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "最大距離"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(407, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 12)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "mm"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(366, 108)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 15
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(280, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "毎回クリアする"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 594)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ConnectButton)
        Me.Controls.Add(Me.grpSetting)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.grpRecv)
        Me.Controls.Add(Me.grpSend)
        Me.Name = "Form1"
        Me.Text = "距離描画プログラム"
        Me.grpSend.ResumeLayout(False)
        Me.grpSend.PerformLayout()
        Me.grpRecv.ResumeLayout(False)
        Me.grpRecv.PerformLayout()
        Me.grpSetting.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSend As System.Windows.Forms.GroupBox
    Friend WithEvents SndButton As System.Windows.Forms.Button
    Friend WithEvents SndTextBox As System.Windows.Forms.TextBox
    Friend WithEvents grpRecv As System.Windows.Forms.GroupBox
    Friend WithEvents RcvTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents cmbPortName As System.Windows.Forms.ComboBox
    Friend WithEvents grpSetting As System.Windows.Forms.GroupBox
    Friend WithEvents cmbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHandShake As System.Windows.Forms.ComboBox
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
