<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.LabelSaName = New System.Windows.Forms.Label()
        Me.tbMsg = New System.Windows.Forms.TextBox()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btn10 = New System.Windows.Forms.Button()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.tbTimeOut = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.ControlSaCondFreq1 = New NorviDex.ControlSaCondFreq()
        Me.btnErrQ = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(24, 12)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(68, 36)
        Me.btn1.TabIndex = 4
        Me.btn1.Text = "SA選択"
        Me.btn1.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(248, 130)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(68, 36)
        Me.btn2.TabIndex = 86
        Me.btn2.Text = "詳細"
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn4
        '
        Me.btn4.Enabled = False
        Me.btn4.Location = New System.Drawing.Point(24, 303)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(68, 36)
        Me.btn4.TabIndex = 87
        Me.btn4.Text = "オープン"
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn3
        '
        Me.btn3.Location = New System.Drawing.Point(248, 387)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(68, 36)
        Me.btn3.TabIndex = 88
        Me.btn3.Text = "閉じる"
        Me.btn3.UseVisualStyleBackColor = True
        '
        'LabelSaName
        '
        Me.LabelSaName.BackColor = System.Drawing.SystemColors.Window
        Me.LabelSaName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSaName.Location = New System.Drawing.Point(98, 17)
        Me.LabelSaName.Name = "LabelSaName"
        Me.LabelSaName.Size = New System.Drawing.Size(191, 26)
        Me.LabelSaName.TabIndex = 90
        Me.LabelSaName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelSaName.UseMnemonic = False
        '
        'tbMsg
        '
        Me.tbMsg.Location = New System.Drawing.Point(26, 181)
        Me.tbMsg.Multiline = True
        Me.tbMsg.Name = "tbMsg"
        Me.tbMsg.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbMsg.Size = New System.Drawing.Size(290, 116)
        Me.tbMsg.TabIndex = 91
        '
        'btn5
        '
        Me.btn5.Enabled = False
        Me.btn5.Location = New System.Drawing.Point(98, 303)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(68, 36)
        Me.btn5.TabIndex = 92
        Me.btn5.Text = "初期化"
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn6
        '
        Me.btn6.Enabled = False
        Me.btn6.Location = New System.Drawing.Point(172, 303)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(68, 36)
        Me.btn6.TabIndex = 93
        Me.btn6.Text = "設定"
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btn8
        '
        Me.btn8.Enabled = False
        Me.btn8.Location = New System.Drawing.Point(172, 345)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(68, 36)
        Me.btn8.TabIndex = 95
        Me.btn8.Text = "トレース   取得"
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btn7
        '
        Me.btn7.Enabled = False
        Me.btn7.Location = New System.Drawing.Point(98, 345)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(68, 36)
        Me.btn7.TabIndex = 94
        Me.btn7.Text = "ピーク      取得"
        Me.btn7.UseVisualStyleBackColor = True
        '
        'btn9
        '
        Me.btn9.Enabled = False
        Me.btn9.Location = New System.Drawing.Point(248, 345)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(68, 36)
        Me.btn9.TabIndex = 96
        Me.btn9.Text = "クローズ"
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btn10
        '
        Me.btn10.Enabled = False
        Me.btn10.Location = New System.Drawing.Point(24, 345)
        Me.btn10.Name = "btn10"
        Me.btn10.Size = New System.Drawing.Size(68, 36)
        Me.btn10.TabIndex = 97
        Me.btn10.Text = "掃引"
        Me.btn10.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(100, 387)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(142, 36)
        Me.btnChange.TabIndex = 98
        Me.btnChange.Text = "ファイル   変換"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'tbTimeOut
        '
        Me.tbTimeOut.Location = New System.Drawing.Point(240, 65)
        Me.tbTimeOut.Name = "tbTimeOut"
        Me.tbTimeOut.Size = New System.Drawing.Size(75, 19)
        Me.tbTimeOut.TabIndex = 99
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(240, 90)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 19)
        Me.Button1.TabIndex = 100
        Me.Button1.Text = "TimeOut(ms)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(24, 387)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(68, 36)
        Me.btnTest.TabIndex = 101
        Me.btnTest.Text = "テスト"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'ControlSaCondFreq1
        '
        Me.ControlSaCondFreq1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlSaCondFreq1.Location = New System.Drawing.Point(26, 54)
        Me.ControlSaCondFreq1.MinimumSize = New System.Drawing.Size(207, 112)
        Me.ControlSaCondFreq1.Name = "ControlSaCondFreq1"
        Me.ControlSaCondFreq1.SaCond = Nothing
        Me.ControlSaCondFreq1.SaDef = Nothing
        Me.ControlSaCondFreq1.Size = New System.Drawing.Size(207, 112)
        Me.ControlSaCondFreq1.TabIndex = 89
        '
        'btnErrQ
        '
        Me.btnErrQ.Location = New System.Drawing.Point(248, 303)
        Me.btnErrQ.Name = "btnErrQ"
        Me.btnErrQ.Size = New System.Drawing.Size(68, 36)
        Me.btnErrQ.TabIndex = 102
        Me.btnErrQ.Text = "Err?"
        Me.btnErrQ.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 433)
        Me.Controls.Add(Me.btnErrQ)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.tbTimeOut)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btn10)
        Me.Controls.Add(Me.btn9)
        Me.Controls.Add(Me.btn8)
        Me.Controls.Add(Me.btn7)
        Me.Controls.Add(Me.btn6)
        Me.Controls.Add(Me.btn5)
        Me.Controls.Add(Me.tbMsg)
        Me.Controls.Add(Me.LabelSaName)
        Me.Controls.Add(Me.ControlSaCondFreq1)
        Me.Controls.Add(Me.btn3)
        Me.Controls.Add(Me.btn4)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btn1 As Button
    Friend WithEvents btn2 As Button
    Friend WithEvents btn4 As Button
    Friend WithEvents btn3 As Button
    Friend WithEvents ControlSaCondFreq1 As ControlSaCondFreq
    Friend WithEvents LabelSaName As Label
    Friend WithEvents tbMsg As TextBox
    Friend WithEvents btn5 As Button
    Friend WithEvents btn6 As Button
    Friend WithEvents btn8 As Button
    Friend WithEvents btn7 As Button
    Friend WithEvents btn9 As Button
    Friend WithEvents btn10 As Button
    Friend WithEvents btnChange As Button
    Friend WithEvents tbTimeOut As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents btnTest As Button
    Friend WithEvents btnErrQ As Button
End Class
