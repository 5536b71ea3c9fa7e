<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSaContLib
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.BtnSaSelect = New System.Windows.Forms.Button()
        Me.BtnSetParam = New System.Windows.Forms.Button()
        Me.BtnOpen = New System.Windows.Forms.Button()
        Me.BtnEnd = New System.Windows.Forms.Button()
        Me.LabelSaName = New System.Windows.Forms.Label()
        Me.tbMsg = New System.Windows.Forms.TextBox()
        Me.BtnInit = New System.Windows.Forms.Button()
        Me.BtnSet = New System.Windows.Forms.Button()
        Me.BtnGetTrace = New System.Windows.Forms.Button()
        Me.BtnGetPeak = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnStartSweep = New System.Windows.Forms.Button()
        Me.BtnChange = New System.Windows.Forms.Button()
        Me.tbTimeOut = New System.Windows.Forms.TextBox()
        Me.BtnSetTimeOut = New System.Windows.Forms.Button()
        Me.BtnTest = New System.Windows.Forms.Button()
        Me.BtnErrQ = New System.Windows.Forms.Button()
        Me.ControlSaCondFreq1 = New NorviDex.ControlSaCondFreq()
        Me.LiveModeOnButton1 = New System.Windows.Forms.Button()
        Me.LiveModeOffButton2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnSaSelect
        '
        Me.BtnSaSelect.Location = New System.Drawing.Point(24, 12)
        Me.BtnSaSelect.Name = "BtnSaSelect"
        Me.BtnSaSelect.Size = New System.Drawing.Size(68, 36)
        Me.BtnSaSelect.TabIndex = 4
        Me.BtnSaSelect.Text = "SA選択"
        Me.BtnSaSelect.UseVisualStyleBackColor = True
        '
        'BtnSetParam
        '
        Me.BtnSetParam.Location = New System.Drawing.Point(248, 130)
        Me.BtnSetParam.Name = "BtnSetParam"
        Me.BtnSetParam.Size = New System.Drawing.Size(68, 36)
        Me.BtnSetParam.TabIndex = 86
        Me.BtnSetParam.Text = "詳細"
        Me.BtnSetParam.UseVisualStyleBackColor = True
        '
        'BtnOpen
        '
        Me.BtnOpen.Enabled = False
        Me.BtnOpen.Location = New System.Drawing.Point(24, 303)
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Size = New System.Drawing.Size(68, 36)
        Me.BtnOpen.TabIndex = 87
        Me.BtnOpen.Text = "オープン"
        Me.BtnOpen.UseVisualStyleBackColor = True
        '
        'BtnEnd
        '
        Me.BtnEnd.Location = New System.Drawing.Point(248, 387)
        Me.BtnEnd.Name = "BtnEnd"
        Me.BtnEnd.Size = New System.Drawing.Size(68, 36)
        Me.BtnEnd.TabIndex = 88
        Me.BtnEnd.Text = "閉じる"
        Me.BtnEnd.UseVisualStyleBackColor = True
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
        'BtnInit
        '
        Me.BtnInit.Enabled = False
        Me.BtnInit.Location = New System.Drawing.Point(98, 303)
        Me.BtnInit.Name = "BtnInit"
        Me.BtnInit.Size = New System.Drawing.Size(68, 36)
        Me.BtnInit.TabIndex = 92
        Me.BtnInit.Text = "初期化"
        Me.BtnInit.UseVisualStyleBackColor = True
        '
        'BtnSet
        '
        Me.BtnSet.Enabled = False
        Me.BtnSet.Location = New System.Drawing.Point(172, 303)
        Me.BtnSet.Name = "BtnSet"
        Me.BtnSet.Size = New System.Drawing.Size(68, 36)
        Me.BtnSet.TabIndex = 93
        Me.BtnSet.Text = "設定"
        Me.BtnSet.UseVisualStyleBackColor = True
        '
        'BtnGetTrace
        '
        Me.BtnGetTrace.Enabled = False
        Me.BtnGetTrace.Location = New System.Drawing.Point(172, 345)
        Me.BtnGetTrace.Name = "BtnGetTrace"
        Me.BtnGetTrace.Size = New System.Drawing.Size(68, 36)
        Me.BtnGetTrace.TabIndex = 95
        Me.BtnGetTrace.Text = "トレース   取得"
        Me.BtnGetTrace.UseVisualStyleBackColor = True
        '
        'BtnGetPeak
        '
        Me.BtnGetPeak.Enabled = False
        Me.BtnGetPeak.Location = New System.Drawing.Point(98, 345)
        Me.BtnGetPeak.Name = "BtnGetPeak"
        Me.BtnGetPeak.Size = New System.Drawing.Size(68, 36)
        Me.BtnGetPeak.TabIndex = 94
        Me.BtnGetPeak.Text = "ピーク      取得"
        Me.BtnGetPeak.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Enabled = False
        Me.BtnClose.Location = New System.Drawing.Point(248, 345)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(68, 36)
        Me.BtnClose.TabIndex = 96
        Me.BtnClose.Text = "クローズ"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnStartSweep
        '
        Me.BtnStartSweep.Enabled = False
        Me.BtnStartSweep.Location = New System.Drawing.Point(24, 345)
        Me.BtnStartSweep.Name = "BtnStartSweep"
        Me.BtnStartSweep.Size = New System.Drawing.Size(68, 36)
        Me.BtnStartSweep.TabIndex = 97
        Me.BtnStartSweep.Text = "掃引"
        Me.BtnStartSweep.UseVisualStyleBackColor = True
        '
        'BtnChange
        '
        Me.BtnChange.Location = New System.Drawing.Point(100, 387)
        Me.BtnChange.Name = "BtnChange"
        Me.BtnChange.Size = New System.Drawing.Size(142, 36)
        Me.BtnChange.TabIndex = 98
        Me.BtnChange.Text = "ファイル   変換"
        Me.BtnChange.UseVisualStyleBackColor = True
        '
        'tbTimeOut
        '
        Me.tbTimeOut.Location = New System.Drawing.Point(240, 65)
        Me.tbTimeOut.Name = "tbTimeOut"
        Me.tbTimeOut.Size = New System.Drawing.Size(75, 19)
        Me.tbTimeOut.TabIndex = 99
        '
        'BtnSetTimeOut
        '
        Me.BtnSetTimeOut.Location = New System.Drawing.Point(240, 90)
        Me.BtnSetTimeOut.Name = "BtnSetTimeOut"
        Me.BtnSetTimeOut.Size = New System.Drawing.Size(75, 19)
        Me.BtnSetTimeOut.TabIndex = 100
        Me.BtnSetTimeOut.Text = "TimeOut(ms)"
        Me.BtnSetTimeOut.UseVisualStyleBackColor = True
        '
        'BtnTest
        '
        Me.BtnTest.Location = New System.Drawing.Point(24, 387)
        Me.BtnTest.Name = "BtnTest"
        Me.BtnTest.Size = New System.Drawing.Size(68, 36)
        Me.BtnTest.TabIndex = 101
        Me.BtnTest.Text = "テスト"
        Me.BtnTest.UseVisualStyleBackColor = True
        '
        'BtnErrQ
        '
        Me.BtnErrQ.Location = New System.Drawing.Point(248, 303)
        Me.BtnErrQ.Name = "BtnErrQ"
        Me.BtnErrQ.Size = New System.Drawing.Size(68, 36)
        Me.BtnErrQ.TabIndex = 102
        Me.BtnErrQ.Text = "Err?"
        Me.BtnErrQ.UseVisualStyleBackColor = True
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
        'LiveModeOnButton1
        '
        Me.LiveModeOnButton1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LiveModeOnButton1.Location = New System.Drawing.Point(296, -1)
        Me.LiveModeOnButton1.Name = "LiveModeOnButton1"
        Me.LiveModeOnButton1.Size = New System.Drawing.Size(32, 36)
        Me.LiveModeOnButton1.TabIndex = 103
        Me.LiveModeOnButton1.Text = "LMON"
        Me.LiveModeOnButton1.UseVisualStyleBackColor = True
        '
        'LiveModeOffButton2
        '
        Me.LiveModeOffButton2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LiveModeOffButton2.Location = New System.Drawing.Point(296, 30)
        Me.LiveModeOffButton2.Name = "LiveModeOffButton2"
        Me.LiveModeOffButton2.Size = New System.Drawing.Size(32, 37)
        Me.LiveModeOffButton2.TabIndex = 104
        Me.LiveModeOffButton2.Text = "LMOF"
        Me.LiveModeOffButton2.UseVisualStyleBackColor = True
        '
        'FormSaContLib
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 433)
        Me.Controls.Add(Me.LiveModeOffButton2)
        Me.Controls.Add(Me.LiveModeOnButton1)
        Me.Controls.Add(Me.BtnErrQ)
        Me.Controls.Add(Me.BtnTest)
        Me.Controls.Add(Me.BtnSetTimeOut)
        Me.Controls.Add(Me.tbTimeOut)
        Me.Controls.Add(Me.BtnChange)
        Me.Controls.Add(Me.BtnStartSweep)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnGetTrace)
        Me.Controls.Add(Me.BtnGetPeak)
        Me.Controls.Add(Me.BtnSet)
        Me.Controls.Add(Me.BtnInit)
        Me.Controls.Add(Me.tbMsg)
        Me.Controls.Add(Me.LabelSaName)
        Me.Controls.Add(Me.ControlSaCondFreq1)
        Me.Controls.Add(Me.BtnEnd)
        Me.Controls.Add(Me.BtnOpen)
        Me.Controls.Add(Me.BtnSetParam)
        Me.Controls.Add(Me.BtnSaSelect)
        Me.Name = "FormSaContLib"
        Me.Text = "SA ContLib Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSaSelect As Button
    Friend WithEvents BtnSetParam As Button
    Friend WithEvents BtnOpen As Button
    Friend WithEvents BtnEnd As Button
    Friend WithEvents ControlSaCondFreq1 As ControlSaCondFreq
    Friend WithEvents LabelSaName As Label
    Friend WithEvents tbMsg As TextBox
    Friend WithEvents BtnInit As Button
    Friend WithEvents BtnSet As Button
    Friend WithEvents BtnGetTrace As Button
    Friend WithEvents BtnGetPeak As Button
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnStartSweep As Button
    Friend WithEvents BtnChange As Button
    Friend WithEvents tbTimeOut As TextBox
    Friend WithEvents BtnSetTimeOut As Button
    Friend WithEvents BtnTest As Button
    Friend WithEvents BtnErrQ As Button
    Friend WithEvents LiveModeOnButton1 As Button
    Friend WithEvents LiveModeOffButton2 As Button
End Class
