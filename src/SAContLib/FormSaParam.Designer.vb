<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSaParam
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LabelSaName = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ControlSaCondition1 = New NorviDex.ControlSaCondition()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(280, 658)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 19)
        Me.Button1.TabIndex = 94
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LabelSaName
        '
        Me.LabelSaName.BackColor = System.Drawing.SystemColors.Window
        Me.LabelSaName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSaName.Location = New System.Drawing.Point(12, 9)
        Me.LabelSaName.Name = "LabelSaName"
        Me.LabelSaName.Size = New System.Drawing.Size(191, 26)
        Me.LabelSaName.TabIndex = 91
        Me.LabelSaName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelSaName.UseMnemonic = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(206, 658)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(56, 19)
        Me.Button2.TabIndex = 93
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ControlSaCondition1
        '
        Me.ControlSaCondition1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlSaCondition1.BackColor = System.Drawing.SystemColors.Control
        Me.ControlSaCondition1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ControlSaCondition1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ControlSaCondition1.Location = New System.Drawing.Point(12, 51)
        Me.ControlSaCondition1.Margin = New System.Windows.Forms.Padding(4)
        Me.ControlSaCondition1.MinimumSize = New System.Drawing.Size(330, 379)
        Me.ControlSaCondition1.Name = "ControlSaCondition1"
        Me.ControlSaCondition1.SaCond = Nothing
        Me.ControlSaCondition1.Size = New System.Drawing.Size(330, 592)
        Me.ControlSaCondition1.TabIndex = 92
        '
        'FormSaParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 689)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ControlSaCondition1)
        Me.Controls.Add(Me.LabelSaName)
        Me.MinimumSize = New System.Drawing.Size(366, 39)
        Me.Name = "FormSaParam"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form3"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents LabelSaName As Label
    Friend WithEvents ControlSaCondition1 As ControlSaCondition
    Friend WithEvents Button2 As Button
End Class
