<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSaAddress
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbSelectSA = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ControlSaAddress1 = New NorviDex.ControlSaAddress()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "スペアナ選択"
        '
        'cbSelectSA
        '
        Me.cbSelectSA.FormattingEnabled = True
        Me.cbSelectSA.Location = New System.Drawing.Point(85, 12)
        Me.cbSelectSA.Name = "cbSelectSA"
        Me.cbSelectSA.Size = New System.Drawing.Size(178, 20)
        Me.cbSelectSA.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(206, 213)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 19)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(84, 213)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(57, 19)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "アドレス設定"
        '
        'ControlSaAddress1
        '
        Me.ControlSaAddress1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlSaAddress1.Location = New System.Drawing.Point(85, 38)
        Me.ControlSaAddress1.MinimumSize = New System.Drawing.Size(178, 87)
        Me.ControlSaAddress1.Name = "ControlSaAddress1"
        Me.ControlSaAddress1.SaCond = Nothing
        Me.ControlSaAddress1.SaDef = Nothing
        Me.ControlSaAddress1.Size = New System.Drawing.Size(178, 169)
        Me.ControlSaAddress1.TabIndex = 5
        '
        'FormSaAddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 244)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ControlSaAddress1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbSelectSA)
        Me.Name = "FormSaAddress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cbSelectSA As ComboBox
    Friend WithEvents ControlSaAddress1 As ControlSaAddress
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Label2 As Label
End Class
